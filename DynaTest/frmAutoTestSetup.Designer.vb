<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoTestSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblWarmUp As System.Windows.Forms.Label
    Friend WithEvents cboWarmUp As System.Windows.Forms.ComboBox
    Friend WithEvents chkMinRpm As System.Windows.Forms.CheckBox
    Friend WithEvents txtMinRpm As System.Windows.Forms.TextBox
    Friend WithEvents lblMinRpmUnit As System.Windows.Forms.Label
    Friend WithEvents grpPower As System.Windows.Forms.GroupBox
    Friend WithEvents lblPowerStep As System.Windows.Forms.Label
    Friend WithEvents lblPowerValue As System.Windows.Forms.Label
    Friend WithEvents lblPowerDuration As System.Windows.Forms.Label
    Friend WithEvents chkRepeatPower As System.Windows.Forms.CheckBox
    Friend WithEvents grpSpeed As System.Windows.Forms.GroupBox
    Friend WithEvents lblSpeedStep As System.Windows.Forms.Label
    Friend WithEvents lblSpeedValue As System.Windows.Forms.Label
    Friend WithEvents lblSpeedDuration As System.Windows.Forms.Label
    Friend WithEvents chkRepeatSpeed As System.Windows.Forms.CheckBox
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblWarmUp = New System.Windows.Forms.Label
        Me.cboWarmUp = New System.Windows.Forms.ComboBox
        Me.chkMinRpm = New System.Windows.Forms.CheckBox
        Me.txtMinRpm = New System.Windows.Forms.TextBox
        Me.lblMinRpmUnit = New System.Windows.Forms.Label
        Me.grpPower = New System.Windows.Forms.GroupBox
        Me.lblPowerStep = New System.Windows.Forms.Label
        Me.lblPowerValue = New System.Windows.Forms.Label
        Me.lblPowerDuration = New System.Windows.Forms.Label
        Me.chkRepeatPower = New System.Windows.Forms.CheckBox
        Me.grpSpeed = New System.Windows.Forms.GroupBox
        Me.lblSpeedStep = New System.Windows.Forms.Label
        Me.lblSpeedValue = New System.Windows.Forms.Label
        Me.lblSpeedDuration = New System.Windows.Forms.Label
        Me.chkRepeatSpeed = New System.Windows.Forms.CheckBox
        Me.panBottom = New System.Windows.Forms.Panel
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpPower.SuspendLayout()
        Me.grpSpeed.SuspendLayout()
        Me.panBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblWarmUp
        '
        Me.lblWarmUp.Location = New System.Drawing.Point(8, 12)
        Me.lblWarmUp.Name = "lblWarmUp"
        Me.lblWarmUp.Size = New System.Drawing.Size(160, 20)
        Me.lblWarmUp.TabIndex = 0
        Me.lblWarmUp.Text = "Warm-up"
        '
        'cboWarmUp
        '
        Me.cboWarmUp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWarmUp.Location = New System.Drawing.Point(172, 10)
        Me.cboWarmUp.Name = "cboWarmUp"
        Me.cboWarmUp.Size = New System.Drawing.Size(180, 21)
        Me.cboWarmUp.TabIndex = 1
        '
        'chkMinRpm
        '
        Me.chkMinRpm.Location = New System.Drawing.Point(8, 40)
        Me.chkMinRpm.Name = "chkMinRpm"
        Me.chkMinRpm.Size = New System.Drawing.Size(160, 20)
        Me.chkMinRpm.TabIndex = 2
        Me.chkMinRpm.Text = "Minimum speed"
        '
        'txtMinRpm
        '
        Me.txtMinRpm.Location = New System.Drawing.Point(172, 40)
        Me.txtMinRpm.MaxLength = 4
        Me.txtMinRpm.Name = "txtMinRpm"
        Me.txtMinRpm.Size = New System.Drawing.Size(60, 20)
        Me.txtMinRpm.TabIndex = 3
        '
        'lblMinRpmUnit
        '
        Me.lblMinRpmUnit.Location = New System.Drawing.Point(238, 42)
        Me.lblMinRpmUnit.Name = "lblMinRpmUnit"
        Me.lblMinRpmUnit.Size = New System.Drawing.Size(60, 20)
        Me.lblMinRpmUnit.TabIndex = 4
        Me.lblMinRpmUnit.Text = "rpm"
        '
        'grpPower
        '
        Me.grpPower.Controls.Add(Me.lblPowerStep)
        Me.grpPower.Controls.Add(Me.lblPowerValue)
        Me.grpPower.Controls.Add(Me.lblPowerDuration)
        Me.grpPower.Controls.Add(Me.chkRepeatPower)
        Me.grpPower.Location = New System.Drawing.Point(8, 72)
        Me.grpPower.Name = "grpPower"
        Me.grpPower.Size = New System.Drawing.Size(224, 264)
        Me.grpPower.TabIndex = 5
        Me.grpPower.TabStop = False
        Me.grpPower.Text = "Bed-in by power"
        '
        'lblPowerStep
        '
        Me.lblPowerStep.Location = New System.Drawing.Point(12, 18)
        Me.lblPowerStep.Name = "lblPowerStep"
        Me.lblPowerStep.Size = New System.Drawing.Size(48, 18)
        Me.lblPowerStep.Text = "Step"
        '
        'lblPowerValue
        '
        Me.lblPowerValue.Location = New System.Drawing.Point(60, 18)
        Me.lblPowerValue.Name = "lblPowerValue"
        Me.lblPowerValue.Size = New System.Drawing.Size(64, 18)
        Me.lblPowerValue.Text = "Power %"
        '
        'lblPowerDuration
        '
        Me.lblPowerDuration.Location = New System.Drawing.Point(128, 18)
        Me.lblPowerDuration.Name = "lblPowerDuration"
        Me.lblPowerDuration.Size = New System.Drawing.Size(88, 18)
        Me.lblPowerDuration.Text = "Duration"
        '
        'chkRepeatPower
        '
        Me.chkRepeatPower.Location = New System.Drawing.Point(12, 236)
        Me.chkRepeatPower.Name = "chkRepeatPower"
        Me.chkRepeatPower.Size = New System.Drawing.Size(204, 20)
        Me.chkRepeatPower.TabIndex = 20
        Me.chkRepeatPower.Text = "Repeat"
        '
        'grpSpeed
        '
        Me.grpSpeed.Controls.Add(Me.lblSpeedStep)
        Me.grpSpeed.Controls.Add(Me.lblSpeedValue)
        Me.grpSpeed.Controls.Add(Me.lblSpeedDuration)
        Me.grpSpeed.Controls.Add(Me.chkRepeatSpeed)
        Me.grpSpeed.Location = New System.Drawing.Point(240, 72)
        Me.grpSpeed.Name = "grpSpeed"
        Me.grpSpeed.Size = New System.Drawing.Size(224, 264)
        Me.grpSpeed.TabIndex = 6
        Me.grpSpeed.TabStop = False
        Me.grpSpeed.Text = "Bed-in by speed"
        '
        'lblSpeedStep
        '
        Me.lblSpeedStep.Location = New System.Drawing.Point(12, 18)
        Me.lblSpeedStep.Name = "lblSpeedStep"
        Me.lblSpeedStep.Size = New System.Drawing.Size(48, 18)
        Me.lblSpeedStep.Text = "Step"
        '
        'lblSpeedValue
        '
        Me.lblSpeedValue.Location = New System.Drawing.Point(60, 18)
        Me.lblSpeedValue.Name = "lblSpeedValue"
        Me.lblSpeedValue.Size = New System.Drawing.Size(64, 18)
        Me.lblSpeedValue.Text = "Speed %"
        '
        'lblSpeedDuration
        '
        Me.lblSpeedDuration.Location = New System.Drawing.Point(128, 18)
        Me.lblSpeedDuration.Name = "lblSpeedDuration"
        Me.lblSpeedDuration.Size = New System.Drawing.Size(88, 18)
        Me.lblSpeedDuration.Text = "Duration"
        '
        'chkRepeatSpeed
        '
        Me.chkRepeatSpeed.Location = New System.Drawing.Point(12, 236)
        Me.chkRepeatSpeed.Name = "chkRepeatSpeed"
        Me.chkRepeatSpeed.Size = New System.Drawing.Size(204, 20)
        Me.chkRepeatSpeed.TabIndex = 20
        Me.chkRepeatSpeed.Text = "Repeat"
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.btnOK)
        Me.panBottom.Controls.Add(Me.btnCancel)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(0, 344)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(472, 40)
        Me.panBottom.TabIndex = 7
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(308, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(389, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'frmAutoTestSetup
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(472, 384)
        Me.Controls.Add(Me.lblWarmUp)
        Me.Controls.Add(Me.cboWarmUp)
        Me.Controls.Add(Me.chkMinRpm)
        Me.Controls.Add(Me.txtMinRpm)
        Me.Controls.Add(Me.lblMinRpmUnit)
        Me.Controls.Add(Me.grpPower)
        Me.Controls.Add(Me.grpSpeed)
        Me.Controls.Add(Me.panBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAutoTestSetup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmAutoTestSetup"
        Me.grpPower.ResumeLayout(False)
        Me.grpSpeed.ResumeLayout(False)
        Me.panBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

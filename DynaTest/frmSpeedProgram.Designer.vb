<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpeedProgram
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.btnCancel = New System.Windows.Forms.Button
    Me.btnOk = New System.Windows.Forms.Button
    Me.Panel1 = New System.Windows.Forms.Panel
    Me.btnOpen = New System.Windows.Forms.Button
    Me.btnSave = New System.Windows.Forms.Button
    Me.Panel2 = New System.Windows.Forms.Panel
    Me.pnlSpeedProgram = New System.Windows.Forms.Panel
    Me.dtpSpeed12 = New System.Windows.Forms.DateTimePicker
    Me.chkSpeedStep12 = New System.Windows.Forms.CheckBox
    Me.spnSpeedStep12 = New System.Windows.Forms.NumericUpDown
    Me.dtpSpeed11 = New System.Windows.Forms.DateTimePicker
    Me.chkSpeedStep11 = New System.Windows.Forms.CheckBox
    Me.spnSpeedStep11 = New System.Windows.Forms.NumericUpDown
    Me.dtpSpeed10 = New System.Windows.Forms.DateTimePicker
    Me.chkSpeedStep10 = New System.Windows.Forms.CheckBox
    Me.spnSpeedStep10 = New System.Windows.Forms.NumericUpDown
    Me.dtpSpeed9 = New System.Windows.Forms.DateTimePicker
    Me.chkSpeedStep9 = New System.Windows.Forms.CheckBox
    Me.spnSpeedStep9 = New System.Windows.Forms.NumericUpDown
    Me.dtpSpeed8 = New System.Windows.Forms.DateTimePicker
    Me.dtpSpeed7 = New System.Windows.Forms.DateTimePicker
    Me.dtpSpeed6 = New System.Windows.Forms.DateTimePicker
    Me.dtpSpeed5 = New System.Windows.Forms.DateTimePicker
    Me.dtpSpeed4 = New System.Windows.Forms.DateTimePicker
    Me.dtpSpeed3 = New System.Windows.Forms.DateTimePicker
    Me.dtpSpeed2 = New System.Windows.Forms.DateTimePicker
    Me.dtpSpeed1 = New System.Windows.Forms.DateTimePicker
    Me.lblSpeedDurationUnits = New System.Windows.Forms.Label
    Me.lblSpeedLabel = New System.Windows.Forms.Label
    Me.chkSpeedStep2 = New System.Windows.Forms.CheckBox
    Me.chkSpeedStep3 = New System.Windows.Forms.CheckBox
    Me.chkSpeedStep4 = New System.Windows.Forms.CheckBox
    Me.chkSpeedStep5 = New System.Windows.Forms.CheckBox
    Me.chkSpeedStep6 = New System.Windows.Forms.CheckBox
    Me.chkSpeedStep7 = New System.Windows.Forms.CheckBox
    Me.chkSpeedStep8 = New System.Windows.Forms.CheckBox
    Me.chkSpeedStep1 = New System.Windows.Forms.CheckBox
    Me.spnSpeedStep8 = New System.Windows.Forms.NumericUpDown
    Me.spnSpeedStep7 = New System.Windows.Forms.NumericUpDown
    Me.spnSpeedStep6 = New System.Windows.Forms.NumericUpDown
    Me.spnSpeedStep5 = New System.Windows.Forms.NumericUpDown
    Me.spnSpeedStep4 = New System.Windows.Forms.NumericUpDown
    Me.spnSpeedStep3 = New System.Windows.Forms.NumericUpDown
    Me.spnSpeedStep2 = New System.Windows.Forms.NumericUpDown
    Me.lblSpeedUnits = New System.Windows.Forms.Label
    Me.lblSpeedDuration = New System.Windows.Forms.Label
    Me.lblSpeedStep = New System.Windows.Forms.Label
    Me.spnSpeedStep1 = New System.Windows.Forms.NumericUpDown
    Me.Panel1.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.pnlSpeedProgram.SuspendLayout()
    CType(Me.spnSpeedStep12, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnSpeedStep11, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnSpeedStep10, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnSpeedStep9, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnSpeedStep8, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnSpeedStep7, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnSpeedStep6, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnSpeedStep5, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnSpeedStep4, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnSpeedStep3, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnSpeedStep2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnSpeedStep1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Location = New System.Drawing.Point(257, 10)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(75, 23)
    Me.btnCancel.TabIndex = 1
    Me.btnCancel.Text = "-Cancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'btnOk
    '
    Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.btnOk.Location = New System.Drawing.Point(176, 10)
    Me.btnOk.Name = "btnOk"
    Me.btnOk.Size = New System.Drawing.Size(75, 23)
    Me.btnOk.TabIndex = 0
    Me.btnOk.Text = "-OK"
    Me.btnOk.UseVisualStyleBackColor = True
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.btnOpen)
    Me.Panel1.Controls.Add(Me.btnSave)
    Me.Panel1.Controls.Add(Me.btnOk)
    Me.Panel1.Controls.Add(Me.btnCancel)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel1.Location = New System.Drawing.Point(0, 362)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(344, 45)
    Me.Panel1.TabIndex = 1
    '
    'btnOpen
    '
    Me.btnOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnOpen.Location = New System.Drawing.Point(3, 10)
    Me.btnOpen.Name = "btnOpen"
    Me.btnOpen.Size = New System.Drawing.Size(75, 23)
    Me.btnOpen.TabIndex = 3
    Me.btnOpen.Text = "-Open"
    Me.btnOpen.UseVisualStyleBackColor = True
    '
    'btnSave
    '
    Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnSave.Location = New System.Drawing.Point(84, 10)
    Me.btnSave.Name = "btnSave"
    Me.btnSave.Size = New System.Drawing.Size(75, 23)
    Me.btnSave.TabIndex = 2
    Me.btnSave.Text = "-Save"
    Me.btnSave.UseVisualStyleBackColor = True
    '
    'Panel2
    '
    Me.Panel2.Controls.Add(Me.pnlSpeedProgram)
    Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel2.Location = New System.Drawing.Point(0, 0)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(344, 362)
    Me.Panel2.TabIndex = 2
    '
    'pnlSpeedProgram
    '
    Me.pnlSpeedProgram.Controls.Add(Me.dtpSpeed12)
    Me.pnlSpeedProgram.Controls.Add(Me.chkSpeedStep12)
    Me.pnlSpeedProgram.Controls.Add(Me.spnSpeedStep12)
    Me.pnlSpeedProgram.Controls.Add(Me.dtpSpeed11)
    Me.pnlSpeedProgram.Controls.Add(Me.chkSpeedStep11)
    Me.pnlSpeedProgram.Controls.Add(Me.spnSpeedStep11)
    Me.pnlSpeedProgram.Controls.Add(Me.dtpSpeed10)
    Me.pnlSpeedProgram.Controls.Add(Me.chkSpeedStep10)
    Me.pnlSpeedProgram.Controls.Add(Me.spnSpeedStep10)
    Me.pnlSpeedProgram.Controls.Add(Me.dtpSpeed9)
    Me.pnlSpeedProgram.Controls.Add(Me.chkSpeedStep9)
    Me.pnlSpeedProgram.Controls.Add(Me.spnSpeedStep9)
    Me.pnlSpeedProgram.Controls.Add(Me.dtpSpeed8)
    Me.pnlSpeedProgram.Controls.Add(Me.dtpSpeed7)
    Me.pnlSpeedProgram.Controls.Add(Me.dtpSpeed6)
    Me.pnlSpeedProgram.Controls.Add(Me.dtpSpeed5)
    Me.pnlSpeedProgram.Controls.Add(Me.dtpSpeed4)
    Me.pnlSpeedProgram.Controls.Add(Me.dtpSpeed3)
    Me.pnlSpeedProgram.Controls.Add(Me.dtpSpeed2)
    Me.pnlSpeedProgram.Controls.Add(Me.dtpSpeed1)
    Me.pnlSpeedProgram.Controls.Add(Me.lblSpeedDurationUnits)
    Me.pnlSpeedProgram.Controls.Add(Me.lblSpeedLabel)
    Me.pnlSpeedProgram.Controls.Add(Me.chkSpeedStep2)
    Me.pnlSpeedProgram.Controls.Add(Me.chkSpeedStep3)
    Me.pnlSpeedProgram.Controls.Add(Me.chkSpeedStep4)
    Me.pnlSpeedProgram.Controls.Add(Me.chkSpeedStep5)
    Me.pnlSpeedProgram.Controls.Add(Me.chkSpeedStep6)
    Me.pnlSpeedProgram.Controls.Add(Me.chkSpeedStep7)
    Me.pnlSpeedProgram.Controls.Add(Me.chkSpeedStep8)
    Me.pnlSpeedProgram.Controls.Add(Me.chkSpeedStep1)
    Me.pnlSpeedProgram.Controls.Add(Me.spnSpeedStep8)
    Me.pnlSpeedProgram.Controls.Add(Me.spnSpeedStep7)
    Me.pnlSpeedProgram.Controls.Add(Me.spnSpeedStep6)
    Me.pnlSpeedProgram.Controls.Add(Me.spnSpeedStep5)
    Me.pnlSpeedProgram.Controls.Add(Me.spnSpeedStep4)
    Me.pnlSpeedProgram.Controls.Add(Me.spnSpeedStep3)
    Me.pnlSpeedProgram.Controls.Add(Me.spnSpeedStep2)
    Me.pnlSpeedProgram.Controls.Add(Me.lblSpeedUnits)
    Me.pnlSpeedProgram.Controls.Add(Me.lblSpeedDuration)
    Me.pnlSpeedProgram.Controls.Add(Me.lblSpeedStep)
    Me.pnlSpeedProgram.Controls.Add(Me.spnSpeedStep1)
    Me.pnlSpeedProgram.Location = New System.Drawing.Point(7, 12)
    Me.pnlSpeedProgram.Name = "pnlSpeedProgram"
    Me.pnlSpeedProgram.Size = New System.Drawing.Size(324, 336)
    Me.pnlSpeedProgram.TabIndex = 0
    '
    'dtpSpeed12
    '
    Me.dtpSpeed12.CustomFormat = "H:mm:ss"
    Me.dtpSpeed12.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpSpeed12.Location = New System.Drawing.Point(114, 310)
    Me.dtpSpeed12.MinDate = New Date(2019, 6, 10, 0, 0, 0, 0)
    Me.dtpSpeed12.Name = "dtpSpeed12"
    Me.dtpSpeed12.ShowUpDown = True
    Me.dtpSpeed12.Size = New System.Drawing.Size(67, 20)
    Me.dtpSpeed12.TabIndex = 161
    Me.dtpSpeed12.Value = New Date(2019, 6, 10, 0, 0, 0, 0)
    '
    'chkSpeedStep12
    '
    Me.chkSpeedStep12.AutoSize = True
    Me.chkSpeedStep12.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep12.Location = New System.Drawing.Point(9, 313)
    Me.chkSpeedStep12.Name = "chkSpeedStep12"
    Me.chkSpeedStep12.Size = New System.Drawing.Size(38, 17)
    Me.chkSpeedStep12.TabIndex = 156
    Me.chkSpeedStep12.Text = "12"
    Me.chkSpeedStep12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep12.UseVisualStyleBackColor = True
    '
    'spnSpeedStep12
    '
    Me.spnSpeedStep12.Location = New System.Drawing.Point(249, 311)
    Me.spnSpeedStep12.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.spnSpeedStep12.Name = "spnSpeedStep12"
    Me.spnSpeedStep12.Size = New System.Drawing.Size(59, 20)
    Me.spnSpeedStep12.TabIndex = 157
    Me.spnSpeedStep12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'dtpSpeed11
    '
    Me.dtpSpeed11.CustomFormat = "H:mm:ss"
    Me.dtpSpeed11.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpSpeed11.Location = New System.Drawing.Point(114, 285)
    Me.dtpSpeed11.MinDate = New Date(2019, 6, 10, 0, 0, 0, 0)
    Me.dtpSpeed11.Name = "dtpSpeed11"
    Me.dtpSpeed11.ShowUpDown = True
    Me.dtpSpeed11.Size = New System.Drawing.Size(67, 20)
    Me.dtpSpeed11.TabIndex = 155
    Me.dtpSpeed11.Value = New Date(2019, 6, 10, 0, 0, 0, 0)
    '
    'chkSpeedStep11
    '
    Me.chkSpeedStep11.AutoSize = True
    Me.chkSpeedStep11.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep11.Location = New System.Drawing.Point(9, 288)
    Me.chkSpeedStep11.Name = "chkSpeedStep11"
    Me.chkSpeedStep11.Size = New System.Drawing.Size(38, 17)
    Me.chkSpeedStep11.TabIndex = 150
    Me.chkSpeedStep11.Text = "11"
    Me.chkSpeedStep11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep11.UseVisualStyleBackColor = True
    '
    'spnSpeedStep11
    '
    Me.spnSpeedStep11.Location = New System.Drawing.Point(249, 286)
    Me.spnSpeedStep11.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.spnSpeedStep11.Name = "spnSpeedStep11"
    Me.spnSpeedStep11.Size = New System.Drawing.Size(59, 20)
    Me.spnSpeedStep11.TabIndex = 151
    Me.spnSpeedStep11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'dtpSpeed10
    '
    Me.dtpSpeed10.CustomFormat = "H:mm:ss"
    Me.dtpSpeed10.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpSpeed10.Location = New System.Drawing.Point(114, 260)
    Me.dtpSpeed10.MinDate = New Date(2019, 6, 10, 0, 0, 0, 0)
    Me.dtpSpeed10.Name = "dtpSpeed10"
    Me.dtpSpeed10.ShowUpDown = True
    Me.dtpSpeed10.Size = New System.Drawing.Size(67, 20)
    Me.dtpSpeed10.TabIndex = 149
    Me.dtpSpeed10.Value = New Date(2019, 6, 10, 0, 0, 0, 0)
    '
    'chkSpeedStep10
    '
    Me.chkSpeedStep10.AutoSize = True
    Me.chkSpeedStep10.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep10.Location = New System.Drawing.Point(9, 263)
    Me.chkSpeedStep10.Name = "chkSpeedStep10"
    Me.chkSpeedStep10.Size = New System.Drawing.Size(38, 17)
    Me.chkSpeedStep10.TabIndex = 144
    Me.chkSpeedStep10.Text = "10"
    Me.chkSpeedStep10.UseVisualStyleBackColor = True
    '
    'spnSpeedStep10
    '
    Me.spnSpeedStep10.Location = New System.Drawing.Point(249, 261)
    Me.spnSpeedStep10.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.spnSpeedStep10.Name = "spnSpeedStep10"
    Me.spnSpeedStep10.Size = New System.Drawing.Size(59, 20)
    Me.spnSpeedStep10.TabIndex = 145
    Me.spnSpeedStep10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'dtpSpeed9
    '
    Me.dtpSpeed9.CustomFormat = "H:mm:ss"
    Me.dtpSpeed9.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpSpeed9.Location = New System.Drawing.Point(114, 235)
    Me.dtpSpeed9.MinDate = New Date(2019, 6, 10, 0, 0, 0, 0)
    Me.dtpSpeed9.Name = "dtpSpeed9"
    Me.dtpSpeed9.ShowUpDown = True
    Me.dtpSpeed9.Size = New System.Drawing.Size(67, 20)
    Me.dtpSpeed9.TabIndex = 143
    Me.dtpSpeed9.Value = New Date(2019, 6, 10, 0, 0, 0, 0)
    '
    'chkSpeedStep9
    '
    Me.chkSpeedStep9.AutoSize = True
    Me.chkSpeedStep9.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep9.Location = New System.Drawing.Point(15, 238)
    Me.chkSpeedStep9.Name = "chkSpeedStep9"
    Me.chkSpeedStep9.Size = New System.Drawing.Size(32, 17)
    Me.chkSpeedStep9.TabIndex = 138
    Me.chkSpeedStep9.Text = "9"
    Me.chkSpeedStep9.UseVisualStyleBackColor = True
    '
    'spnSpeedStep9
    '
    Me.spnSpeedStep9.Location = New System.Drawing.Point(249, 236)
    Me.spnSpeedStep9.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.spnSpeedStep9.Name = "spnSpeedStep9"
    Me.spnSpeedStep9.Size = New System.Drawing.Size(59, 20)
    Me.spnSpeedStep9.TabIndex = 139
    Me.spnSpeedStep9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'dtpSpeed8
    '
    Me.dtpSpeed8.CustomFormat = "H:mm:ss"
    Me.dtpSpeed8.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpSpeed8.Location = New System.Drawing.Point(114, 210)
    Me.dtpSpeed8.MinDate = New Date(2019, 6, 10, 0, 0, 0, 0)
    Me.dtpSpeed8.Name = "dtpSpeed8"
    Me.dtpSpeed8.ShowUpDown = True
    Me.dtpSpeed8.Size = New System.Drawing.Size(67, 20)
    Me.dtpSpeed8.TabIndex = 137
    Me.dtpSpeed8.Value = New Date(2019, 6, 10, 0, 0, 0, 0)
    '
    'dtpSpeed7
    '
    Me.dtpSpeed7.CustomFormat = "H:mm:ss"
    Me.dtpSpeed7.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpSpeed7.Location = New System.Drawing.Point(114, 185)
    Me.dtpSpeed7.MinDate = New Date(2019, 6, 10, 0, 0, 0, 0)
    Me.dtpSpeed7.Name = "dtpSpeed7"
    Me.dtpSpeed7.ShowUpDown = True
    Me.dtpSpeed7.Size = New System.Drawing.Size(67, 20)
    Me.dtpSpeed7.TabIndex = 136
    Me.dtpSpeed7.Value = New Date(2019, 6, 10, 0, 0, 0, 0)
    '
    'dtpSpeed6
    '
    Me.dtpSpeed6.CustomFormat = "H:mm:ss"
    Me.dtpSpeed6.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpSpeed6.Location = New System.Drawing.Point(114, 160)
    Me.dtpSpeed6.MinDate = New Date(2019, 6, 10, 0, 0, 0, 0)
    Me.dtpSpeed6.Name = "dtpSpeed6"
    Me.dtpSpeed6.ShowUpDown = True
    Me.dtpSpeed6.Size = New System.Drawing.Size(67, 20)
    Me.dtpSpeed6.TabIndex = 135
    Me.dtpSpeed6.Value = New Date(2019, 6, 10, 0, 0, 0, 0)
    '
    'dtpSpeed5
    '
    Me.dtpSpeed5.CustomFormat = "H:mm:ss"
    Me.dtpSpeed5.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpSpeed5.Location = New System.Drawing.Point(114, 135)
    Me.dtpSpeed5.MinDate = New Date(2019, 6, 10, 0, 0, 0, 0)
    Me.dtpSpeed5.Name = "dtpSpeed5"
    Me.dtpSpeed5.ShowUpDown = True
    Me.dtpSpeed5.Size = New System.Drawing.Size(67, 20)
    Me.dtpSpeed5.TabIndex = 134
    Me.dtpSpeed5.Value = New Date(2019, 6, 10, 0, 0, 0, 0)
    '
    'dtpSpeed4
    '
    Me.dtpSpeed4.CustomFormat = "H:mm:ss"
    Me.dtpSpeed4.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpSpeed4.Location = New System.Drawing.Point(114, 110)
    Me.dtpSpeed4.MinDate = New Date(2019, 6, 10, 0, 0, 0, 0)
    Me.dtpSpeed4.Name = "dtpSpeed4"
    Me.dtpSpeed4.ShowUpDown = True
    Me.dtpSpeed4.Size = New System.Drawing.Size(67, 20)
    Me.dtpSpeed4.TabIndex = 133
    Me.dtpSpeed4.Value = New Date(2019, 6, 10, 0, 0, 0, 0)
    '
    'dtpSpeed3
    '
    Me.dtpSpeed3.CustomFormat = "H:mm:ss"
    Me.dtpSpeed3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpSpeed3.Location = New System.Drawing.Point(114, 85)
    Me.dtpSpeed3.MinDate = New Date(2019, 6, 10, 0, 0, 0, 0)
    Me.dtpSpeed3.Name = "dtpSpeed3"
    Me.dtpSpeed3.ShowUpDown = True
    Me.dtpSpeed3.Size = New System.Drawing.Size(67, 20)
    Me.dtpSpeed3.TabIndex = 132
    Me.dtpSpeed3.Value = New Date(2019, 6, 10, 0, 0, 0, 0)
    '
    'dtpSpeed2
    '
    Me.dtpSpeed2.CustomFormat = "H:mm:ss"
    Me.dtpSpeed2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpSpeed2.Location = New System.Drawing.Point(114, 60)
    Me.dtpSpeed2.MinDate = New Date(2019, 6, 10, 0, 0, 0, 0)
    Me.dtpSpeed2.Name = "dtpSpeed2"
    Me.dtpSpeed2.ShowUpDown = True
    Me.dtpSpeed2.Size = New System.Drawing.Size(67, 20)
    Me.dtpSpeed2.TabIndex = 131
    Me.dtpSpeed2.Value = New Date(2019, 6, 10, 0, 0, 0, 0)
    '
    'dtpSpeed1
    '
    Me.dtpSpeed1.CustomFormat = "H:mm:ss"
    Me.dtpSpeed1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.dtpSpeed1.Location = New System.Drawing.Point(114, 35)
    Me.dtpSpeed1.MinDate = New Date(2019, 6, 10, 0, 0, 0, 0)
    Me.dtpSpeed1.Name = "dtpSpeed1"
    Me.dtpSpeed1.ShowUpDown = True
    Me.dtpSpeed1.Size = New System.Drawing.Size(67, 20)
    Me.dtpSpeed1.TabIndex = 130
    Me.dtpSpeed1.Value = New Date(2019, 6, 10, 0, 0, 0, 0)
    '
    'lblSpeedDurationUnits
    '
    Me.lblSpeedDurationUnits.Location = New System.Drawing.Point(117, 18)
    Me.lblSpeedDurationUnits.Name = "lblSpeedDurationUnits"
    Me.lblSpeedDurationUnits.Size = New System.Drawing.Size(64, 13)
    Me.lblSpeedDurationUnits.TabIndex = 122
    Me.lblSpeedDurationUnits.Text = "-HH:MM:SS"
    Me.lblSpeedDurationUnits.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'lblSpeedLabel
    '
    Me.lblSpeedLabel.Location = New System.Drawing.Point(250, 6)
    Me.lblSpeedLabel.Name = "lblSpeedLabel"
    Me.lblSpeedLabel.Size = New System.Drawing.Size(57, 13)
    Me.lblSpeedLabel.TabIndex = 121
    Me.lblSpeedLabel.Text = "-Speed"
    Me.lblSpeedLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'chkSpeedStep2
    '
    Me.chkSpeedStep2.AutoSize = True
    Me.chkSpeedStep2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep2.Location = New System.Drawing.Point(12, 63)
    Me.chkSpeedStep2.Name = "chkSpeedStep2"
    Me.chkSpeedStep2.Size = New System.Drawing.Size(35, 17)
    Me.chkSpeedStep2.TabIndex = 89
    Me.chkSpeedStep2.Text = " 2"
    Me.chkSpeedStep2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep2.UseVisualStyleBackColor = True
    '
    'chkSpeedStep3
    '
    Me.chkSpeedStep3.AutoSize = True
    Me.chkSpeedStep3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep3.Location = New System.Drawing.Point(15, 88)
    Me.chkSpeedStep3.Name = "chkSpeedStep3"
    Me.chkSpeedStep3.Size = New System.Drawing.Size(32, 17)
    Me.chkSpeedStep3.TabIndex = 94
    Me.chkSpeedStep3.Text = "3"
    Me.chkSpeedStep3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep3.UseVisualStyleBackColor = True
    '
    'chkSpeedStep4
    '
    Me.chkSpeedStep4.AutoSize = True
    Me.chkSpeedStep4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep4.Location = New System.Drawing.Point(15, 113)
    Me.chkSpeedStep4.Name = "chkSpeedStep4"
    Me.chkSpeedStep4.Size = New System.Drawing.Size(32, 17)
    Me.chkSpeedStep4.TabIndex = 96
    Me.chkSpeedStep4.Text = "4"
    Me.chkSpeedStep4.UseVisualStyleBackColor = True
    '
    'chkSpeedStep5
    '
    Me.chkSpeedStep5.AutoSize = True
    Me.chkSpeedStep5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep5.Location = New System.Drawing.Point(15, 138)
    Me.chkSpeedStep5.Name = "chkSpeedStep5"
    Me.chkSpeedStep5.Size = New System.Drawing.Size(32, 17)
    Me.chkSpeedStep5.TabIndex = 98
    Me.chkSpeedStep5.Text = "5"
    Me.chkSpeedStep5.UseVisualStyleBackColor = True
    '
    'chkSpeedStep6
    '
    Me.chkSpeedStep6.AutoSize = True
    Me.chkSpeedStep6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep6.Location = New System.Drawing.Point(15, 163)
    Me.chkSpeedStep6.Name = "chkSpeedStep6"
    Me.chkSpeedStep6.Size = New System.Drawing.Size(32, 17)
    Me.chkSpeedStep6.TabIndex = 100
    Me.chkSpeedStep6.Text = "6"
    Me.chkSpeedStep6.UseVisualStyleBackColor = True
    '
    'chkSpeedStep7
    '
    Me.chkSpeedStep7.AutoSize = True
    Me.chkSpeedStep7.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep7.Location = New System.Drawing.Point(15, 188)
    Me.chkSpeedStep7.Name = "chkSpeedStep7"
    Me.chkSpeedStep7.Size = New System.Drawing.Size(32, 17)
    Me.chkSpeedStep7.TabIndex = 102
    Me.chkSpeedStep7.Text = "7"
    Me.chkSpeedStep7.UseVisualStyleBackColor = True
    '
    'chkSpeedStep8
    '
    Me.chkSpeedStep8.AutoSize = True
    Me.chkSpeedStep8.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep8.Location = New System.Drawing.Point(15, 213)
    Me.chkSpeedStep8.Name = "chkSpeedStep8"
    Me.chkSpeedStep8.Size = New System.Drawing.Size(32, 17)
    Me.chkSpeedStep8.TabIndex = 104
    Me.chkSpeedStep8.Text = "8"
    Me.chkSpeedStep8.UseVisualStyleBackColor = True
    '
    'chkSpeedStep1
    '
    Me.chkSpeedStep1.AutoSize = True
    Me.chkSpeedStep1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep1.Location = New System.Drawing.Point(12, 38)
    Me.chkSpeedStep1.Name = "chkSpeedStep1"
    Me.chkSpeedStep1.Size = New System.Drawing.Size(35, 17)
    Me.chkSpeedStep1.TabIndex = 87
    Me.chkSpeedStep1.Text = " 1"
    Me.chkSpeedStep1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.chkSpeedStep1.UseVisualStyleBackColor = True
    '
    'spnSpeedStep8
    '
    Me.spnSpeedStep8.Location = New System.Drawing.Point(249, 211)
    Me.spnSpeedStep8.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.spnSpeedStep8.Name = "spnSpeedStep8"
    Me.spnSpeedStep8.Size = New System.Drawing.Size(59, 20)
    Me.spnSpeedStep8.TabIndex = 105
    Me.spnSpeedStep8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'spnSpeedStep7
    '
    Me.spnSpeedStep7.Location = New System.Drawing.Point(249, 186)
    Me.spnSpeedStep7.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.spnSpeedStep7.Name = "spnSpeedStep7"
    Me.spnSpeedStep7.Size = New System.Drawing.Size(59, 20)
    Me.spnSpeedStep7.TabIndex = 103
    Me.spnSpeedStep7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'spnSpeedStep6
    '
    Me.spnSpeedStep6.Location = New System.Drawing.Point(249, 161)
    Me.spnSpeedStep6.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.spnSpeedStep6.Name = "spnSpeedStep6"
    Me.spnSpeedStep6.Size = New System.Drawing.Size(59, 20)
    Me.spnSpeedStep6.TabIndex = 101
    Me.spnSpeedStep6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'spnSpeedStep5
    '
    Me.spnSpeedStep5.Location = New System.Drawing.Point(249, 136)
    Me.spnSpeedStep5.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.spnSpeedStep5.Name = "spnSpeedStep5"
    Me.spnSpeedStep5.Size = New System.Drawing.Size(59, 20)
    Me.spnSpeedStep5.TabIndex = 99
    Me.spnSpeedStep5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'spnSpeedStep4
    '
    Me.spnSpeedStep4.Location = New System.Drawing.Point(249, 111)
    Me.spnSpeedStep4.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.spnSpeedStep4.Name = "spnSpeedStep4"
    Me.spnSpeedStep4.Size = New System.Drawing.Size(59, 20)
    Me.spnSpeedStep4.TabIndex = 97
    Me.spnSpeedStep4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'spnSpeedStep3
    '
    Me.spnSpeedStep3.Location = New System.Drawing.Point(249, 86)
    Me.spnSpeedStep3.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.spnSpeedStep3.Name = "spnSpeedStep3"
    Me.spnSpeedStep3.Size = New System.Drawing.Size(59, 20)
    Me.spnSpeedStep3.TabIndex = 95
    Me.spnSpeedStep3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'spnSpeedStep2
    '
    Me.spnSpeedStep2.Location = New System.Drawing.Point(249, 61)
    Me.spnSpeedStep2.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.spnSpeedStep2.Name = "spnSpeedStep2"
    Me.spnSpeedStep2.Size = New System.Drawing.Size(59, 20)
    Me.spnSpeedStep2.TabIndex = 91
    Me.spnSpeedStep2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'lblSpeedUnits
    '
    Me.lblSpeedUnits.Location = New System.Drawing.Point(249, 18)
    Me.lblSpeedUnits.Name = "lblSpeedUnits"
    Me.lblSpeedUnits.Size = New System.Drawing.Size(58, 15)
    Me.lblSpeedUnits.TabIndex = 93
    Me.lblSpeedUnits.Text = "-rpm"
    Me.lblSpeedUnits.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'lblSpeedDuration
    '
    Me.lblSpeedDuration.Location = New System.Drawing.Point(117, 6)
    Me.lblSpeedDuration.Name = "lblSpeedDuration"
    Me.lblSpeedDuration.Size = New System.Drawing.Size(64, 13)
    Me.lblSpeedDuration.TabIndex = 92
    Me.lblSpeedDuration.Text = "-Duration"
    Me.lblSpeedDuration.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'lblSpeedStep
    '
    Me.lblSpeedStep.AutoSize = True
    Me.lblSpeedStep.Location = New System.Drawing.Point(15, 6)
    Me.lblSpeedStep.Name = "lblSpeedStep"
    Me.lblSpeedStep.Size = New System.Drawing.Size(32, 13)
    Me.lblSpeedStep.TabIndex = 90
    Me.lblSpeedStep.Text = "-Step"
    '
    'spnSpeedStep1
    '
    Me.spnSpeedStep1.Location = New System.Drawing.Point(248, 36)
    Me.spnSpeedStep1.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
    Me.spnSpeedStep1.Name = "spnSpeedStep1"
    Me.spnSpeedStep1.Size = New System.Drawing.Size(59, 20)
    Me.spnSpeedStep1.TabIndex = 88
    Me.spnSpeedStep1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'frmSpeedProgram
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(344, 407)
    Me.Controls.Add(Me.Panel2)
    Me.Controls.Add(Me.Panel1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmSpeedProgram"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "-ASpeedProgram"
    Me.TopMost = True
    Me.Panel1.ResumeLayout(False)
    Me.Panel2.ResumeLayout(False)
    Me.pnlSpeedProgram.ResumeLayout(False)
    Me.pnlSpeedProgram.PerformLayout()
    CType(Me.spnSpeedStep12, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spnSpeedStep11, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spnSpeedStep10, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spnSpeedStep9, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spnSpeedStep8, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spnSpeedStep7, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spnSpeedStep6, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spnSpeedStep5, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spnSpeedStep4, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spnSpeedStep3, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spnSpeedStep2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spnSpeedStep1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents btnOk As System.Windows.Forms.Button
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents pnlSpeedProgram As System.Windows.Forms.Panel
  Friend WithEvents dtpSpeed12 As System.Windows.Forms.DateTimePicker
  Friend WithEvents chkSpeedStep12 As System.Windows.Forms.CheckBox
  Friend WithEvents spnSpeedStep12 As System.Windows.Forms.NumericUpDown
  Friend WithEvents dtpSpeed11 As System.Windows.Forms.DateTimePicker
  Friend WithEvents chkSpeedStep11 As System.Windows.Forms.CheckBox
  Friend WithEvents spnSpeedStep11 As System.Windows.Forms.NumericUpDown
  Friend WithEvents dtpSpeed10 As System.Windows.Forms.DateTimePicker
  Friend WithEvents chkSpeedStep10 As System.Windows.Forms.CheckBox
  Friend WithEvents spnSpeedStep10 As System.Windows.Forms.NumericUpDown
  Friend WithEvents dtpSpeed9 As System.Windows.Forms.DateTimePicker
  Friend WithEvents chkSpeedStep9 As System.Windows.Forms.CheckBox
  Friend WithEvents spnSpeedStep9 As System.Windows.Forms.NumericUpDown
  Friend WithEvents dtpSpeed8 As System.Windows.Forms.DateTimePicker
  Friend WithEvents dtpSpeed7 As System.Windows.Forms.DateTimePicker
  Friend WithEvents dtpSpeed6 As System.Windows.Forms.DateTimePicker
  Friend WithEvents dtpSpeed5 As System.Windows.Forms.DateTimePicker
  Friend WithEvents dtpSpeed4 As System.Windows.Forms.DateTimePicker
  Friend WithEvents dtpSpeed3 As System.Windows.Forms.DateTimePicker
  Friend WithEvents dtpSpeed2 As System.Windows.Forms.DateTimePicker
  Friend WithEvents dtpSpeed1 As System.Windows.Forms.DateTimePicker
  Friend WithEvents lblSpeedDurationUnits As System.Windows.Forms.Label
  Friend WithEvents lblSpeedLabel As System.Windows.Forms.Label
  Friend WithEvents chkSpeedStep2 As System.Windows.Forms.CheckBox
  Friend WithEvents chkSpeedStep3 As System.Windows.Forms.CheckBox
  Friend WithEvents chkSpeedStep4 As System.Windows.Forms.CheckBox
  Friend WithEvents chkSpeedStep5 As System.Windows.Forms.CheckBox
  Friend WithEvents chkSpeedStep6 As System.Windows.Forms.CheckBox
  Friend WithEvents chkSpeedStep7 As System.Windows.Forms.CheckBox
  Friend WithEvents chkSpeedStep8 As System.Windows.Forms.CheckBox
  Friend WithEvents chkSpeedStep1 As System.Windows.Forms.CheckBox
  Friend WithEvents spnSpeedStep8 As System.Windows.Forms.NumericUpDown
  Friend WithEvents spnSpeedStep7 As System.Windows.Forms.NumericUpDown
  Friend WithEvents spnSpeedStep6 As System.Windows.Forms.NumericUpDown
  Friend WithEvents spnSpeedStep5 As System.Windows.Forms.NumericUpDown
  Friend WithEvents spnSpeedStep4 As System.Windows.Forms.NumericUpDown
  Friend WithEvents spnSpeedStep3 As System.Windows.Forms.NumericUpDown
  Friend WithEvents spnSpeedStep2 As System.Windows.Forms.NumericUpDown
  Friend WithEvents lblSpeedUnits As System.Windows.Forms.Label
  Friend WithEvents lblSpeedDuration As System.Windows.Forms.Label
  Friend WithEvents lblSpeedStep As System.Windows.Forms.Label
  Friend WithEvents spnSpeedStep1 As System.Windows.Forms.NumericUpDown
  Friend WithEvents btnOpen As System.Windows.Forms.Button
  Friend WithEvents btnSave As System.Windows.Forms.Button
End Class

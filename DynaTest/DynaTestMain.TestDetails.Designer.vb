Partial Class DynaTestMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTestedBy As System.Windows.Forms.Label
    Friend WithEvents txtTestedBy As System.Windows.Forms.TextBox
    Friend WithEvents txtTorqueReserve As System.Windows.Forms.TextBox
    Friend WithEvents txtRatedTorqueRPM As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxTorqueRPM As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxPowerRPM As System.Windows.Forms.TextBox
    Friend WithEvents txtRatedPowerRPM As System.Windows.Forms.TextBox
    Friend WithEvents txtPTOSpeedRPM As System.Windows.Forms.TextBox
    Friend WithEvents txtHighIdleRPM As System.Windows.Forms.TextBox
    Friend WithEvents txtHighIdlekW As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxTorqueNm As System.Windows.Forms.TextBox
    Friend WithEvents txtRatedPowerkW As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxPowerkW As System.Windows.Forms.TextBox
    Friend WithEvents txtRatedTorqueNm As System.Windows.Forms.TextBox
    Friend WithEvents txtPTOSpeedkW As System.Windows.Forms.TextBox
    Friend WithEvents rightContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents lvwCompare As System.Windows.Forms.ListView
    Friend WithEvents lvwColDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwColMainTest As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvwColCompareTest As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuPrintDyno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents grpControl As System.Windows.Forms.GroupBox
    Friend WithEvents radModeDirect As System.Windows.Forms.RadioButton
    Friend WithEvents radModeConst As System.Windows.Forms.RadioButton
    Friend WithEvents radModeAuto As System.Windows.Forms.RadioButton
    Friend WithEvents radModePower As System.Windows.Forms.RadioButton
    Friend WithEvents mnuContextView As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuScaleUpCtx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScaleDownCtx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuClrTorqueCtx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dsTest As DynaTest.TestEntityDataSet
    Friend WithEvents panTestControlInner As System.Windows.Forms.Panel
    Friend WithEvents lblControlPowerkW As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblControlSpeedRPM As System.Windows.Forms.Label
    Friend WithEvents txtControlPower As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtControlField As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtControlSpeed As System.Windows.Forms.NumericUpDown
    Friend WithEvents mnuClrPowerCtx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboUnits As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents panTorque As System.Windows.Forms.Panel
    Friend WithEvents panSpeed As System.Windows.Forms.Panel
    Friend WithEvents panPower As System.Windows.Forms.Panel
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTimeModeCtx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboAutoMode As System.Windows.Forms.ComboBox

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintDialog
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

    Friend WithEvents grpReport As System.Windows.Forms.GroupBox
    Friend WithEvents chkCustomer As System.Windows.Forms.CheckBox
    Friend WithEvents chkTractor As System.Windows.Forms.CheckBox
    Friend WithEvents chkConditions As System.Windows.Forms.CheckBox
    Friend WithEvents chkGraph As System.Windows.Forms.CheckBox
    Friend WithEvents chkTable As System.Windows.Forms.CheckBox
    Friend WithEvents lblSpeedStep As System.Windows.Forms.Label
    Friend WithEvents nudSpeedStep As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkProgramSteps As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotes As System.Windows.Forms.CheckBox
    Friend WithEvents chkTestedBy As System.Windows.Forms.CheckBox
    Friend WithEvents chkFitToPage As System.Windows.Forms.CheckBox
    Friend WithEvents grpPrinter As System.Windows.Forms.GroupBox
    Friend WithEvents cboPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents lblCopies As System.Windows.Forms.Label
    Friend WithEvents nudCopies As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkCollate As System.Windows.Forms.CheckBox
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpReport = New System.Windows.Forms.GroupBox
        Me.chkCustomer = New System.Windows.Forms.CheckBox
        Me.chkTractor = New System.Windows.Forms.CheckBox
        Me.chkConditions = New System.Windows.Forms.CheckBox
        Me.chkGraph = New System.Windows.Forms.CheckBox
        Me.chkTable = New System.Windows.Forms.CheckBox
        Me.lblSpeedStep = New System.Windows.Forms.Label
        Me.nudSpeedStep = New System.Windows.Forms.NumericUpDown
        Me.chkProgramSteps = New System.Windows.Forms.CheckBox
        Me.chkNotes = New System.Windows.Forms.CheckBox
        Me.chkTestedBy = New System.Windows.Forms.CheckBox
        Me.chkFitToPage = New System.Windows.Forms.CheckBox
        Me.grpPrinter = New System.Windows.Forms.GroupBox
        Me.cboPrinter = New System.Windows.Forms.ComboBox
        Me.lblCopies = New System.Windows.Forms.Label
        Me.nudCopies = New System.Windows.Forms.NumericUpDown
        Me.chkCollate = New System.Windows.Forms.CheckBox
        Me.lblUnit = New System.Windows.Forms.Label
        Me.cboUnit = New System.Windows.Forms.ComboBox
        Me.panBottom = New System.Windows.Forms.Panel
        Me.btnPreview = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpReport.SuspendLayout()
        CType(Me.nudSpeedStep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPrinter.SuspendLayout()
        CType(Me.nudCopies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpReport
        '
        Me.grpReport.Controls.Add(Me.chkCustomer)
        Me.grpReport.Controls.Add(Me.chkTractor)
        Me.grpReport.Controls.Add(Me.chkConditions)
        Me.grpReport.Controls.Add(Me.chkGraph)
        Me.grpReport.Controls.Add(Me.chkTable)
        Me.grpReport.Controls.Add(Me.lblSpeedStep)
        Me.grpReport.Controls.Add(Me.nudSpeedStep)
        Me.grpReport.Controls.Add(Me.chkProgramSteps)
        Me.grpReport.Controls.Add(Me.chkNotes)
        Me.grpReport.Controls.Add(Me.chkTestedBy)
        Me.grpReport.Controls.Add(Me.chkFitToPage)
        Me.grpReport.Location = New System.Drawing.Point(8, 8)
        Me.grpReport.Name = "grpReport"
        Me.grpReport.Size = New System.Drawing.Size(200, 272)
        Me.grpReport.TabIndex = 0
        Me.grpReport.TabStop = False
        Me.grpReport.Text = "Report"
        '
        'chkCustomer
        '
        Me.chkCustomer.Location = New System.Drawing.Point(12, 20)
        Me.chkCustomer.Name = "chkCustomer"
        Me.chkCustomer.Size = New System.Drawing.Size(180, 20)
        Me.chkCustomer.TabIndex = 0
        Me.chkCustomer.Text = "Customer"
        '
        'chkTractor
        '
        Me.chkTractor.Location = New System.Drawing.Point(12, 44)
        Me.chkTractor.Name = "chkTractor"
        Me.chkTractor.Size = New System.Drawing.Size(180, 20)
        Me.chkTractor.TabIndex = 1
        Me.chkTractor.Text = "Tractor"
        '
        'chkConditions
        '
        Me.chkConditions.Location = New System.Drawing.Point(12, 68)
        Me.chkConditions.Name = "chkConditions"
        Me.chkConditions.Size = New System.Drawing.Size(180, 20)
        Me.chkConditions.TabIndex = 2
        Me.chkConditions.Text = "Conditions"
        '
        'chkGraph
        '
        Me.chkGraph.Location = New System.Drawing.Point(12, 92)
        Me.chkGraph.Name = "chkGraph"
        Me.chkGraph.Size = New System.Drawing.Size(180, 20)
        Me.chkGraph.TabIndex = 3
        Me.chkGraph.Text = "Graph"
        '
        'chkTable
        '
        Me.chkTable.Location = New System.Drawing.Point(12, 116)
        Me.chkTable.Name = "chkTable"
        Me.chkTable.Size = New System.Drawing.Size(180, 20)
        Me.chkTable.TabIndex = 4
        Me.chkTable.Text = "Table"
        '
        'lblSpeedStep
        '
        Me.lblSpeedStep.Location = New System.Drawing.Point(28, 142)
        Me.lblSpeedStep.Name = "lblSpeedStep"
        Me.lblSpeedStep.Size = New System.Drawing.Size(96, 20)
        Me.lblSpeedStep.TabIndex = 5
        Me.lblSpeedStep.Text = "Speed steps"
        '
        'nudSpeedStep
        '
        Me.nudSpeedStep.Increment = New Decimal(10)
        Me.nudSpeedStep.Location = New System.Drawing.Point(128, 140)
        Me.nudSpeedStep.Maximum = New Decimal(500)
        Me.nudSpeedStep.Minimum = New Decimal(10)
        Me.nudSpeedStep.Name = "nudSpeedStep"
        Me.nudSpeedStep.Size = New System.Drawing.Size(60, 20)
        Me.nudSpeedStep.TabIndex = 6
        Me.nudSpeedStep.Value = New Decimal(50)
        '
        'chkProgramSteps
        '
        Me.chkProgramSteps.Location = New System.Drawing.Point(28, 166)
        Me.chkProgramSteps.Name = "chkProgramSteps"
        Me.chkProgramSteps.Size = New System.Drawing.Size(164, 20)
        Me.chkProgramSteps.TabIndex = 7
        Me.chkProgramSteps.Text = "Program steps"
        '
        'chkNotes
        '
        Me.chkNotes.Location = New System.Drawing.Point(12, 190)
        Me.chkNotes.Name = "chkNotes"
        Me.chkNotes.Size = New System.Drawing.Size(180, 20)
        Me.chkNotes.TabIndex = 8
        Me.chkNotes.Text = "Notes"
        '
        'chkTestedBy
        '
        Me.chkTestedBy.Location = New System.Drawing.Point(12, 214)
        Me.chkTestedBy.Name = "chkTestedBy"
        Me.chkTestedBy.Size = New System.Drawing.Size(180, 20)
        Me.chkTestedBy.TabIndex = 9
        Me.chkTestedBy.Text = "Tested by"
        '
        'chkFitToPage
        '
        Me.chkFitToPage.Location = New System.Drawing.Point(12, 242)
        Me.chkFitToPage.Name = "chkFitToPage"
        Me.chkFitToPage.Size = New System.Drawing.Size(180, 20)
        Me.chkFitToPage.TabIndex = 10
        Me.chkFitToPage.Text = "Fit to page"
        '
        'grpPrinter
        '
        Me.grpPrinter.Controls.Add(Me.cboPrinter)
        Me.grpPrinter.Controls.Add(Me.lblCopies)
        Me.grpPrinter.Controls.Add(Me.nudCopies)
        Me.grpPrinter.Controls.Add(Me.chkCollate)
        Me.grpPrinter.Controls.Add(Me.lblUnit)
        Me.grpPrinter.Controls.Add(Me.cboUnit)
        Me.grpPrinter.Location = New System.Drawing.Point(216, 8)
        Me.grpPrinter.Name = "grpPrinter"
        Me.grpPrinter.Size = New System.Drawing.Size(232, 148)
        Me.grpPrinter.TabIndex = 1
        Me.grpPrinter.TabStop = False
        Me.grpPrinter.Text = "Printer"
        '
        'cboPrinter
        '
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.Location = New System.Drawing.Point(12, 20)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(208, 21)
        Me.cboPrinter.TabIndex = 0
        '
        'lblCopies
        '
        Me.lblCopies.Location = New System.Drawing.Point(12, 54)
        Me.lblCopies.Name = "lblCopies"
        Me.lblCopies.Size = New System.Drawing.Size(100, 20)
        Me.lblCopies.TabIndex = 1
        Me.lblCopies.Text = "Copies"
        '
        'nudCopies
        '
        Me.nudCopies.Location = New System.Drawing.Point(116, 52)
        Me.nudCopies.Maximum = New Decimal(999)
        Me.nudCopies.Minimum = New Decimal(1)
        Me.nudCopies.Name = "nudCopies"
        Me.nudCopies.Size = New System.Drawing.Size(60, 20)
        Me.nudCopies.TabIndex = 2
        Me.nudCopies.Value = New Decimal(1)
        '
        'chkCollate
        '
        Me.chkCollate.Location = New System.Drawing.Point(12, 80)
        Me.chkCollate.Name = "chkCollate"
        Me.chkCollate.Size = New System.Drawing.Size(208, 20)
        Me.chkCollate.TabIndex = 3
        Me.chkCollate.Text = "Collate"
        '
        'lblUnit
        '
        Me.lblUnit.Location = New System.Drawing.Point(12, 114)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(100, 20)
        Me.lblUnit.TabIndex = 4
        Me.lblUnit.Text = "Unit"
        '
        'cboUnit
        '
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.Location = New System.Drawing.Point(116, 112)
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Size = New System.Drawing.Size(104, 21)
        Me.cboUnit.TabIndex = 5
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.btnPreview)
        Me.panBottom.Controls.Add(Me.btnOK)
        Me.panBottom.Controls.Add(Me.btnCancel)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(0, 288)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(456, 40)
        Me.panBottom.TabIndex = 2
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(8, 8)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(90, 23)
        Me.btnPreview.TabIndex = 2
        Me.btnPreview.Text = "Preview"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(292, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(373, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'frmPrintDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(456, 328)
        Me.Controls.Add(Me.grpReport)
        Me.Controls.Add(Me.grpPrinter)
        Me.Controls.Add(Me.panBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrintDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmPrintDialog"
        Me.grpReport.ResumeLayout(False)
        CType(Me.nudSpeedStep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPrinter.ResumeLayout(False)
        CType(Me.nudCopies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

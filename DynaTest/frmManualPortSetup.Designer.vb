<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManualPortSetup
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

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lstRemainder As System.Windows.Forms.ListBox
    Friend WithEvents btnIn As System.Windows.Forms.Button
    Friend WithEvents btnOut As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblPortNumber As System.Windows.Forms.Label
    Friend WithEvents txtCommNo As Torrenix.CommonVBLib.NumericTextBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblSelected As System.Windows.Forms.Label
    Friend WithEvents btnAuto As System.Windows.Forms.Button
    Friend WithEvents lblOptions As System.Windows.Forms.Label
    Friend WithEvents lstSelected As System.Windows.Forms.CheckedListBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstRemainder = New System.Windows.Forms.ListBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnIn = New System.Windows.Forms.Button
        Me.btnOut = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.lblPortNumber = New System.Windows.Forms.Label
        Me.txtCommNo = New Torrenix.CommonVBLib.NumericTextBox
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblSelected = New System.Windows.Forms.Label
        Me.btnAuto = New System.Windows.Forms.Button
        Me.lblOptions = New System.Windows.Forms.Label
        Me.lstSelected = New System.Windows.Forms.CheckedListBox
        Me.SuspendLayout()
        '
        'lstRemainder
        '
        Me.lstRemainder.Location = New System.Drawing.Point(8, 56)
        Me.lstRemainder.Name = "lstRemainder"
        Me.lstRemainder.Size = New System.Drawing.Size(104, 108)
        Me.lstRemainder.TabIndex = 0
        Me.lstRemainder.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(303, 206)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "&Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(223, 206)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "&OK"
        '
        'btnIn
        '
        Me.btnIn.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnIn.Location = New System.Drawing.Point(120, 72)
        Me.btnIn.Name = "btnIn"
        Me.btnIn.Size = New System.Drawing.Size(24, 23)
        Me.btnIn.TabIndex = 1
        Me.btnIn.Text = ">"
        Me.btnIn.Visible = False
        '
        'btnOut
        '
        Me.btnOut.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOut.Location = New System.Drawing.Point(120, 104)
        Me.btnOut.Name = "btnOut"
        Me.btnOut.Size = New System.Drawing.Size(24, 23)
        Me.btnOut.TabIndex = 2
        Me.btnOut.Text = "<"
        Me.btnOut.Visible = False
        '
        'btnAdd
        '
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAdd.Location = New System.Drawing.Point(120, 171)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(24, 23)
        Me.btnAdd.TabIndex = 5
        Me.btnAdd.Text = ">"
        Me.btnAdd.Visible = False
        '
        'lblPortNumber
        '
        Me.lblPortNumber.AutoSize = True
        Me.lblPortNumber.Location = New System.Drawing.Point(8, 173)
        Me.lblPortNumber.Name = "lblPortNumber"
        Me.lblPortNumber.Size = New System.Drawing.Size(72, 20)
        Me.lblPortNumber.TabIndex = 10
        Me.lblPortNumber.Text = "-Port Number"
        Me.lblPortNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPortNumber.Visible = False
        '
        'txtCommNo
        '
        Me.txtCommNo.DecimalPlaces = 0
        Me.txtCommNo.Location = New System.Drawing.Point(80, 173)
        Me.txtCommNo.MaxLength = 4
        Me.txtCommNo.Name = "txtCommNo"
        Me.txtCommNo.Size = New System.Drawing.Size(32, 20)
        Me.txtCommNo.TabIndex = 4
        Me.txtCommNo.Visible = False
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(8, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(304, 23)
        Me.lblTitle.TabIndex = 8
        Me.lblTitle.Text = "-Select or Enter the Serial Ports you wish to use"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSelected
        '
        Me.lblSelected.Location = New System.Drawing.Point(152, 31)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(72, 23)
        Me.lblSelected.TabIndex = 9
        Me.lblSelected.Text = "-Selected"
        Me.lblSelected.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSelected.Visible = False
        '
        'btnAuto
        '
        Me.btnAuto.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAuto.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAuto.Location = New System.Drawing.Point(8, 206)
        Me.btnAuto.Name = "btnAuto"
        Me.btnAuto.Size = New System.Drawing.Size(75, 23)
        Me.btnAuto.TabIndex = 6
        Me.btnAuto.Text = "&Scan"
        '
        'lblOptions
        '
        Me.lblOptions.Location = New System.Drawing.Point(8, 31)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(72, 23)
        Me.lblOptions.TabIndex = 12
        Me.lblOptions.Text = "-Options"
        Me.lblOptions.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOptions.Visible = False
        '
        'lstSelected
        '
        Me.lstSelected.Location = New System.Drawing.Point(8, 37)
        Me.lstSelected.Name = "lstSelected"
        Me.lstSelected.Size = New System.Drawing.Size(370, 154)
        Me.lstSelected.TabIndex = 3
        Me.lstSelected.ThreeDCheckBoxes = True
        '
        'frmManualPortSetup
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(387, 240)
        Me.Controls.Add(Me.lstSelected)
        Me.Controls.Add(Me.lblOptions)
        Me.Controls.Add(Me.btnAuto)
        Me.Controls.Add(Me.lblSelected)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.txtCommNo)
        Me.Controls.Add(Me.lblPortNumber)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnOut)
        Me.Controls.Add(Me.btnIn)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lstRemainder)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmManualPortSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmManualPortSetup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

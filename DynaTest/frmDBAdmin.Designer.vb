<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDBAdmin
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

    Friend WithEvents lblDBLoc As System.Windows.Forms.Label
    Friend WithEvents txtDBLoc As System.Windows.Forms.TextBox
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnTests As System.Windows.Forms.Button
    Friend WithEvents btnCustomers As System.Windows.Forms.Button
    Friend WithEvents btnTractors As System.Windows.Forms.Button
    Friend WithEvents btnTractorModels As System.Windows.Forms.Button
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblDBLoc = New System.Windows.Forms.Label
        Me.txtDBLoc = New System.Windows.Forms.TextBox
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnNew = New System.Windows.Forms.Button
        Me.btnTests = New System.Windows.Forms.Button
        Me.btnCustomers = New System.Windows.Forms.Button
        Me.btnTractors = New System.Windows.Forms.Button
        Me.btnTractorModels = New System.Windows.Forms.Button
        Me.panBottom = New System.Windows.Forms.Panel
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.panBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblDBLoc
        '
        Me.lblDBLoc.Location = New System.Drawing.Point(8, 12)
        Me.lblDBLoc.Name = "lblDBLoc"
        Me.lblDBLoc.Size = New System.Drawing.Size(400, 18)
        Me.lblDBLoc.TabIndex = 0
        Me.lblDBLoc.Text = "Database location"
        '
        'txtDBLoc
        '
        Me.txtDBLoc.Location = New System.Drawing.Point(8, 32)
        Me.txtDBLoc.Name = "txtDBLoc"
        Me.txtDBLoc.ReadOnly = True
        Me.txtDBLoc.Size = New System.Drawing.Size(400, 20)
        Me.txtDBLoc.TabIndex = 1
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(8, 60)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(90, 23)
        Me.btnOpen.TabIndex = 2
        Me.btnOpen.Text = "Open"
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(104, 60)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(90, 23)
        Me.btnNew.TabIndex = 3
        Me.btnNew.Text = "New"
        '
        'btnTests
        '
        Me.btnTests.Location = New System.Drawing.Point(8, 92)
        Me.btnTests.Name = "btnTests"
        Me.btnTests.Size = New System.Drawing.Size(96, 23)
        Me.btnTests.TabIndex = 4
        Me.btnTests.Text = "Tests"
        '
        'btnCustomers
        '
        Me.btnCustomers.Location = New System.Drawing.Point(108, 92)
        Me.btnCustomers.Name = "btnCustomers"
        Me.btnCustomers.Size = New System.Drawing.Size(96, 23)
        Me.btnCustomers.TabIndex = 5
        Me.btnCustomers.Text = "Customers"
        '
        'btnTractors
        '
        Me.btnTractors.Location = New System.Drawing.Point(208, 92)
        Me.btnTractors.Name = "btnTractors"
        Me.btnTractors.Size = New System.Drawing.Size(96, 23)
        Me.btnTractors.TabIndex = 6
        Me.btnTractors.Text = "Tractors"
        '
        'btnTractorModels
        '
        Me.btnTractorModels.Location = New System.Drawing.Point(308, 92)
        Me.btnTractorModels.Name = "btnTractorModels"
        Me.btnTractorModels.Size = New System.Drawing.Size(96, 23)
        Me.btnTractorModels.TabIndex = 7
        Me.btnTractorModels.Text = "Tractor Models"
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.btnOK)
        Me.panBottom.Controls.Add(Me.btnCancel)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(0, 124)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(416, 40)
        Me.panBottom.TabIndex = 8
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(252, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(333, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'frmDBAdmin
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(416, 164)
        Me.Controls.Add(Me.lblDBLoc)
        Me.Controls.Add(Me.txtDBLoc)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnTests)
        Me.Controls.Add(Me.btnCustomers)
        Me.Controls.Add(Me.btnTractors)
        Me.Controls.Add(Me.btnTractorModels)
        Me.Controls.Add(Me.panBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDBAdmin"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmDBAdmin"
        Me.panBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTractor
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

    Friend WithEvents lblCustomerName As System.Windows.Forms.Label
    Friend WithEvents cboCustomer As System.Windows.Forms.ComboBox
    Friend WithEvents lblMake As System.Windows.Forms.Label
    Friend WithEvents cboMake As System.Windows.Forms.ComboBox
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents cboModel As System.Windows.Forms.ComboBox
    Friend WithEvents lblRegistration As System.Windows.Forms.Label
    Friend WithEvents txtRegistration As System.Windows.Forms.TextBox
    Friend WithEvents lblSerialNo As System.Windows.Forms.Label
    Friend WithEvents txtSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents lblTractorYear As System.Windows.Forms.Label
    Friend WithEvents txtTractorYear As System.Windows.Forms.TextBox
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCustomerName = New System.Windows.Forms.Label
        Me.cboCustomer = New System.Windows.Forms.ComboBox
        Me.lblMake = New System.Windows.Forms.Label
        Me.cboMake = New System.Windows.Forms.ComboBox
        Me.lblModel = New System.Windows.Forms.Label
        Me.cboModel = New System.Windows.Forms.ComboBox
        Me.lblRegistration = New System.Windows.Forms.Label
        Me.txtRegistration = New System.Windows.Forms.TextBox
        Me.lblSerialNo = New System.Windows.Forms.Label
        Me.txtSerialNo = New System.Windows.Forms.TextBox
        Me.lblTractorYear = New System.Windows.Forms.Label
        Me.txtTractorYear = New System.Windows.Forms.TextBox
        Me.panBottom = New System.Windows.Forms.Panel
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.panBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCustomerName
        '
        Me.lblCustomerName.Location = New System.Drawing.Point(8, 16)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(136, 23)
        Me.lblCustomerName.TabIndex = 10
        Me.lblCustomerName.Text = "Customer"
        '
        'cboCustomer
        '
        Me.cboCustomer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCustomer.Location = New System.Drawing.Point(144, 16)
        Me.cboCustomer.Name = "cboCustomer"
        Me.cboCustomer.Size = New System.Drawing.Size(184, 21)
        Me.cboCustomer.TabIndex = 0
        '
        'lblMake
        '
        Me.lblMake.Location = New System.Drawing.Point(8, 44)
        Me.lblMake.Name = "lblMake"
        Me.lblMake.Size = New System.Drawing.Size(136, 23)
        Me.lblMake.TabIndex = 11
        Me.lblMake.Text = "Make"
        '
        'cboMake
        '
        Me.cboMake.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMake.Location = New System.Drawing.Point(144, 44)
        Me.cboMake.Name = "cboMake"
        Me.cboMake.Size = New System.Drawing.Size(184, 21)
        Me.cboMake.TabIndex = 1
        '
        'lblModel
        '
        Me.lblModel.Location = New System.Drawing.Point(8, 72)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Size = New System.Drawing.Size(136, 23)
        Me.lblModel.TabIndex = 12
        Me.lblModel.Text = "Model"
        '
        'cboModel
        '
        Me.cboModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModel.Location = New System.Drawing.Point(144, 72)
        Me.cboModel.Name = "cboModel"
        Me.cboModel.Size = New System.Drawing.Size(184, 21)
        Me.cboModel.TabIndex = 2
        '
        'lblRegistration
        '
        Me.lblRegistration.Location = New System.Drawing.Point(8, 100)
        Me.lblRegistration.Name = "lblRegistration"
        Me.lblRegistration.Size = New System.Drawing.Size(136, 23)
        Me.lblRegistration.TabIndex = 13
        Me.lblRegistration.Text = "Registration"
        '
        'txtRegistration
        '
        Me.txtRegistration.Location = New System.Drawing.Point(144, 100)
        Me.txtRegistration.MaxLength = 20
        Me.txtRegistration.Name = "txtRegistration"
        Me.txtRegistration.Size = New System.Drawing.Size(184, 20)
        Me.txtRegistration.TabIndex = 3
        '
        'lblSerialNo
        '
        Me.lblSerialNo.Location = New System.Drawing.Point(8, 128)
        Me.lblSerialNo.Name = "lblSerialNo"
        Me.lblSerialNo.Size = New System.Drawing.Size(136, 23)
        Me.lblSerialNo.TabIndex = 14
        Me.lblSerialNo.Text = "Serial no"
        '
        'txtSerialNo
        '
        Me.txtSerialNo.Location = New System.Drawing.Point(144, 128)
        Me.txtSerialNo.MaxLength = 80
        Me.txtSerialNo.Name = "txtSerialNo"
        Me.txtSerialNo.Size = New System.Drawing.Size(184, 20)
        Me.txtSerialNo.TabIndex = 4
        '
        'lblTractorYear
        '
        Me.lblTractorYear.Location = New System.Drawing.Point(8, 156)
        Me.lblTractorYear.Name = "lblTractorYear"
        Me.lblTractorYear.Size = New System.Drawing.Size(136, 23)
        Me.lblTractorYear.TabIndex = 15
        Me.lblTractorYear.Text = "Year"
        '
        'txtTractorYear
        '
        Me.txtTractorYear.Location = New System.Drawing.Point(144, 156)
        Me.txtTractorYear.MaxLength = 4
        Me.txtTractorYear.Name = "txtTractorYear"
        Me.txtTractorYear.Size = New System.Drawing.Size(60, 20)
        Me.txtTractorYear.TabIndex = 5
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.btnOK)
        Me.panBottom.Controls.Add(Me.btnCancel)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(0, 188)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(344, 40)
        Me.panBottom.TabIndex = 6
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(172, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(253, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'frmTractor
        '
        Me.CancelButton = Me.btnCancel
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(344, 228)
        Me.Controls.Add(Me.lblCustomerName)
        Me.Controls.Add(Me.cboCustomer)
        Me.Controls.Add(Me.lblMake)
        Me.Controls.Add(Me.cboMake)
        Me.Controls.Add(Me.lblModel)
        Me.Controls.Add(Me.cboModel)
        Me.Controls.Add(Me.lblRegistration)
        Me.Controls.Add(Me.txtRegistration)
        Me.Controls.Add(Me.lblSerialNo)
        Me.Controls.Add(Me.txtSerialNo)
        Me.Controls.Add(Me.lblTractorYear)
        Me.Controls.Add(Me.txtTractorYear)
        Me.Controls.Add(Me.panBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTractor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmTractor"
        Me.panBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

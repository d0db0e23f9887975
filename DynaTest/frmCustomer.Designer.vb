Option Strict On
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomer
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

    Friend WithEvents lblContactFaxNo As System.Windows.Forms.Label
    Friend WithEvents txtContactFaxNo As System.Windows.Forms.TextBox
    Friend WithEvents lblContactMobNo As System.Windows.Forms.Label
    Friend WithEvents txtContactMobNo As System.Windows.Forms.TextBox
    Friend WithEvents lblContactEmail As System.Windows.Forms.Label
    Friend WithEvents lblContactTelNo As System.Windows.Forms.Label
    Friend WithEvents txtContactEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtContactTelNo As System.Windows.Forms.TextBox
    Friend WithEvents lblPostCode As System.Windows.Forms.Label
    Friend WithEvents txtPostCode As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblContactName As System.Windows.Forms.Label
    Friend WithEvents txtContactName As System.Windows.Forms.TextBox
    Friend WithEvents lblCustomerName As System.Windows.Forms.Label
    Friend WithEvents txtCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomer))
        Me.lblContactFaxNo = New System.Windows.Forms.Label
        Me.txtContactFaxNo = New System.Windows.Forms.TextBox
        Me.lblContactMobNo = New System.Windows.Forms.Label
        Me.txtContactMobNo = New System.Windows.Forms.TextBox
        Me.lblContactEmail = New System.Windows.Forms.Label
        Me.lblContactTelNo = New System.Windows.Forms.Label
        Me.txtContactEmail = New System.Windows.Forms.TextBox
        Me.txtContactTelNo = New System.Windows.Forms.TextBox
        Me.lblPostCode = New System.Windows.Forms.Label
        Me.txtPostCode = New System.Windows.Forms.TextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.lblContactName = New System.Windows.Forms.Label
        Me.txtContactName = New System.Windows.Forms.TextBox
        Me.lblCustomerName = New System.Windows.Forms.Label
        Me.txtCustomerName = New System.Windows.Forms.TextBox
        Me.panBottom = New System.Windows.Forms.Panel
        Me.panButtons = New System.Windows.Forms.Panel
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.panBottom.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblContactFaxNo
        '
        Me.lblContactFaxNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblContactFaxNo.Location = New System.Drawing.Point(8, 208)
        Me.lblContactFaxNo.Name = "lblContactFaxNo"
        Me.lblContactFaxNo.Size = New System.Drawing.Size(136, 23)
        Me.lblContactFaxNo.TabIndex = 195
        Me.lblContactFaxNo.Text = "Cont Fax"
        '
        'txtContactFaxNo
        '
        Me.txtContactFaxNo.Location = New System.Drawing.Point(144, 208)
        Me.txtContactFaxNo.MaxLength = 20
        Me.txtContactFaxNo.Name = "txtContactFaxNo"
        Me.txtContactFaxNo.Size = New System.Drawing.Size(168, 20)
        Me.txtContactFaxNo.TabIndex = 186
        Me.txtContactFaxNo.Text = ""
        '
        'lblContactMobNo
        '
        Me.lblContactMobNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblContactMobNo.Location = New System.Drawing.Point(8, 184)
        Me.lblContactMobNo.Name = "lblContactMobNo"
        Me.lblContactMobNo.Size = New System.Drawing.Size(136, 23)
        Me.lblContactMobNo.TabIndex = 194
        Me.lblContactMobNo.Text = "Mobile"
        '
        'txtContactMobNo
        '
        Me.txtContactMobNo.Location = New System.Drawing.Point(144, 184)
        Me.txtContactMobNo.MaxLength = 20
        Me.txtContactMobNo.Name = "txtContactMobNo"
        Me.txtContactMobNo.Size = New System.Drawing.Size(168, 20)
        Me.txtContactMobNo.TabIndex = 185
        Me.txtContactMobNo.Text = ""
        '
        'lblContactEmail
        '
        Me.lblContactEmail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblContactEmail.Location = New System.Drawing.Point(8, 232)
        Me.lblContactEmail.Name = "lblContactEmail"
        Me.lblContactEmail.Size = New System.Drawing.Size(136, 23)
        Me.lblContactEmail.TabIndex = 192
        Me.lblContactEmail.Text = "Contact Email"
        '
        'lblContactTelNo
        '
        Me.lblContactTelNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblContactTelNo.Location = New System.Drawing.Point(8, 160)
        Me.lblContactTelNo.Name = "lblContactTelNo"
        Me.lblContactTelNo.Size = New System.Drawing.Size(136, 23)
        Me.lblContactTelNo.TabIndex = 193
        Me.lblContactTelNo.Text = "Telephone"
        '
        'txtContactEmail
        '
        Me.txtContactEmail.Location = New System.Drawing.Point(144, 232)
        Me.txtContactEmail.MaxLength = 80
        Me.txtContactEmail.Name = "txtContactEmail"
        Me.txtContactEmail.Size = New System.Drawing.Size(168, 20)
        Me.txtContactEmail.TabIndex = 187
        Me.txtContactEmail.Text = ""
        '
        'txtContactTelNo
        '
        Me.txtContactTelNo.Location = New System.Drawing.Point(144, 160)
        Me.txtContactTelNo.MaxLength = 20
        Me.txtContactTelNo.Name = "txtContactTelNo"
        Me.txtContactTelNo.Size = New System.Drawing.Size(168, 20)
        Me.txtContactTelNo.TabIndex = 184
        Me.txtContactTelNo.Text = ""
        '
        'lblPostCode
        '
        Me.lblPostCode.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPostCode.Location = New System.Drawing.Point(8, 136)
        Me.lblPostCode.Name = "lblPostCode"
        Me.lblPostCode.Size = New System.Drawing.Size(136, 23)
        Me.lblPostCode.TabIndex = 191
        Me.lblPostCode.Text = "Post Code"
        '
        'txtPostCode
        '
        Me.txtPostCode.Location = New System.Drawing.Point(144, 136)
        Me.txtPostCode.MaxLength = 8
        Me.txtPostCode.Name = "txtPostCode"
        Me.txtPostCode.Size = New System.Drawing.Size(72, 20)
        Me.txtPostCode.TabIndex = 183
        Me.txtPostCode.Text = ""
        '
        'lblAddress
        '
        Me.lblAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAddress.Location = New System.Drawing.Point(8, 56)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(136, 23)
        Me.lblAddress.TabIndex = 190
        Me.lblAddress.Text = "Address"
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(144, 56)
        Me.txtAddress.MaxLength = 255
        Me.txtAddress.Multiline = True
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAddress.Size = New System.Drawing.Size(168, 76)
        Me.txtAddress.TabIndex = 182
        Me.txtAddress.Text = ""
        '
        'lblContactName
        '
        Me.lblContactName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblContactName.Location = New System.Drawing.Point(8, 32)
        Me.lblContactName.Name = "lblContactName"
        Me.lblContactName.Size = New System.Drawing.Size(136, 23)
        Me.lblContactName.TabIndex = 189
        Me.lblContactName.Text = "Contact Name"
        '
        'txtContactName
        '
        Me.txtContactName.Location = New System.Drawing.Point(144, 32)
        Me.txtContactName.MaxLength = 50
        Me.txtContactName.Name = "txtContactName"
        Me.txtContactName.Size = New System.Drawing.Size(168, 20)
        Me.txtContactName.TabIndex = 181
        Me.txtContactName.Text = ""
        '
        'lblCustomerName
        '
        Me.lblCustomerName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCustomerName.Location = New System.Drawing.Point(8, 8)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(136, 23)
        Me.lblCustomerName.TabIndex = 188
        Me.lblCustomerName.Text = "Customer Name"
        '
        'txtCustomerName
        '
        Me.txtCustomerName.Location = New System.Drawing.Point(144, 8)
        Me.txtCustomerName.MaxLength = 50
        Me.txtCustomerName.Name = "txtCustomerName"
        Me.txtCustomerName.Size = New System.Drawing.Size(168, 20)
        Me.txtCustomerName.TabIndex = 180
        Me.txtCustomerName.Text = ""
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.panButtons)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(0, 272)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(338, 40)
        Me.panBottom.TabIndex = 196
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnOK)
        Me.panButtons.Controls.Add(Me.btnCancel)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panButtons.Location = New System.Drawing.Point(138, 0)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(200, 40)
        Me.panButtons.TabIndex = 1
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOK.Location = New System.Drawing.Point(40, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCancel.Location = New System.Drawing.Point(120, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'frmCustomer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(338, 312)
        Me.Controls.Add(Me.panBottom)
        Me.Controls.Add(Me.lblContactFaxNo)
        Me.Controls.Add(Me.txtContactFaxNo)
        Me.Controls.Add(Me.txtContactMobNo)
        Me.Controls.Add(Me.txtContactEmail)
        Me.Controls.Add(Me.txtContactTelNo)
        Me.Controls.Add(Me.txtPostCode)
        Me.Controls.Add(Me.txtAddress)
        Me.Controls.Add(Me.txtContactName)
        Me.Controls.Add(Me.txtCustomerName)
        Me.Controls.Add(Me.lblContactMobNo)
        Me.Controls.Add(Me.lblContactEmail)
        Me.Controls.Add(Me.lblContactTelNo)
        Me.Controls.Add(Me.lblPostCode)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.lblContactName)
        Me.Controls.Add(Me.lblCustomerName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCustomer"
        Me.ShowInTaskbar = False
        Me.Text = "frmCustomer"
        Me.panBottom.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

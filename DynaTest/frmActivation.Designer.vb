Partial Public Class frmActivation
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lnkEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents lblActCode As System.Windows.Forms.Label
    Friend WithEvents lblExpiryDate As System.Windows.Forms.Label
    Friend WithEvents lblAccessLevel As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents lblActKey As System.Windows.Forms.Label
    Friend WithEvents txtAuthKey As System.Windows.Forms.TextBox
    Friend WithEvents txtActivateCode As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivation))
        Me.lblActCode = New System.Windows.Forms.Label()
        Me.lblActKey = New System.Windows.Forms.Label()
        Me.txtAuthKey = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.lblExpiryDate = New System.Windows.Forms.Label()
        Me.lblAccessLevel = New System.Windows.Forms.Label()
        Me.txtActivateCode = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lnkEmail = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'lblActCode
        '
        Me.lblActCode.Location = New System.Drawing.Point(8, 8)
        Me.lblActCode.Name = "lblActCode"
        Me.lblActCode.Size = New System.Drawing.Size(104, 23)
        Me.lblActCode.TabIndex = 7
        Me.lblActCode.Text = "Registration Code:"
        Me.lblActCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblActKey
        '
        Me.lblActKey.Location = New System.Drawing.Point(8, 36)
        Me.lblActKey.Name = "lblActKey"
        Me.lblActKey.Size = New System.Drawing.Size(96, 21)
        Me.lblActKey.TabIndex = 9
        Me.lblActKey.Text = "Registration Key:"
        Me.lblActKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAuthKey
        '
        Me.txtAuthKey.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAuthKey.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAuthKey.Location = New System.Drawing.Point(127, 36)
        Me.txtAuthKey.MaxLength = 24
        Me.txtAuthKey.Name = "txtAuthKey"
        Me.txtAuthKey.Size = New System.Drawing.Size(176, 21)
        Me.txtAuthKey.TabIndex = 3
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(252, 152)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "&Close"
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnApply.Location = New System.Drawing.Point(172, 152)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 4
        Me.btnApply.Text = "&OK"
        '
        'lblExpiryDate
        '
        Me.lblExpiryDate.Location = New System.Drawing.Point(7, 91)
        Me.lblExpiryDate.Name = "lblExpiryDate"
        Me.lblExpiryDate.Size = New System.Drawing.Size(296, 21)
        Me.lblExpiryDate.TabIndex = 2
        Me.lblExpiryDate.Text = "-Expiry"
        '
        'lblAccessLevel
        '
        Me.lblAccessLevel.Location = New System.Drawing.Point(7, 72)
        Me.lblAccessLevel.Name = "lblAccessLevel"
        Me.lblAccessLevel.Size = New System.Drawing.Size(296, 21)
        Me.lblAccessLevel.TabIndex = 0
        Me.lblAccessLevel.Text = "-AccessLevel"
        '
        'txtActivateCode
        '
        Me.txtActivateCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtActivateCode.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtActivateCode.Location = New System.Drawing.Point(127, 8)
        Me.txtActivateCode.MaxLength = 24
        Me.txtActivateCode.Name = "txtActivateCode"
        Me.txtActivateCode.ReadOnly = True
        Me.txtActivateCode.Size = New System.Drawing.Size(176, 21)
        Me.txtActivateCode.TabIndex = 1
        '
        'lblEmail
        '
        Me.lblEmail.Location = New System.Drawing.Point(12, 112)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(96, 13)
        Me.lblEmail.TabIndex = 14
        Me.lblEmail.Text = "-email"
        Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lnkEmail
        '
        Me.lnkEmail.AutoSize = True
        Me.lnkEmail.Location = New System.Drawing.Point(104, 109)
        Me.lnkEmail.Margin = New System.Windows.Forms.Padding(3)
        Me.lnkEmail.Name = "lnkEmail"
        Me.lnkEmail.Padding = New System.Windows.Forms.Padding(3)
        Me.lnkEmail.Size = New System.Drawing.Size(157, 19)
        Me.lnkEmail.TabIndex = 13
        Me.lnkEmail.TabStop = True
        Me.lnkEmail.Text = "registration@vendor.example"
        '
        'frmActivation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(334, 180)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.lnkEmail)
        Me.Controls.Add(Me.txtActivateCode)
        Me.Controls.Add(Me.txtAuthKey)
        Me.Controls.Add(Me.lblAccessLevel)
        Me.Controls.Add(Me.lblExpiryDate)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblActKey)
        Me.Controls.Add(Me.lblActCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivation"
        Me.ShowInTaskbar = False
        Me.Text = "-Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

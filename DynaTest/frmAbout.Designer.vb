<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblWebAddress As System.Windows.Forms.LinkLabel
    Friend WithEvents lblEmailAddress As System.Windows.Forms.LinkLabel

    'Required by Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Protected WithEvents lblStatusInfo As System.Windows.Forms.Label
    Friend WithEvents lblCopyrightInfo As System.Windows.Forms.Label
    Friend WithEvents lblApplicationInfo As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents panImage As System.Windows.Forms.Panel
    Protected WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblWeb As System.Windows.Forms.Label
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Protected WithEvents lblEmail As System.Windows.Forms.Label
    Protected WithEvents lblTel As System.Windows.Forms.Label
    Friend WithEvents picbox As System.Windows.Forms.PictureBox
    Protected WithEvents lblTelNo As System.Windows.Forms.Label

    Friend WithEvents lblSupportUntil As Label
    Protected WithEvents lblRegistration As Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.panBottom = New System.Windows.Forms.Panel()
        Me.lblEmailAddress = New System.Windows.Forms.LinkLabel()
        Me.lblWebAddress = New System.Windows.Forms.LinkLabel()
        Me.lblSupportUntil = New System.Windows.Forms.Label()
        Me.lblRegistration = New System.Windows.Forms.Label()
        Me.lblTelNo = New System.Windows.Forms.Label()
        Me.lblTel = New System.Windows.Forms.Label()
        Me.lblWeb = New System.Windows.Forms.Label()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lblStatusInfo = New System.Windows.Forms.Label()
        Me.lblCopyrightInfo = New System.Windows.Forms.Label()
        Me.lblApplicationInfo = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.panImage = New System.Windows.Forms.Panel()
        Me.picbox = New System.Windows.Forms.PictureBox()
        Me.panBottom.SuspendLayout()
        Me.panImage.SuspendLayout()
        CType(Me.picbox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.lblEmailAddress)
        Me.panBottom.Controls.Add(Me.lblWebAddress)
        Me.panBottom.Controls.Add(Me.lblSupportUntil)
        Me.panBottom.Controls.Add(Me.lblRegistration)
        Me.panBottom.Controls.Add(Me.lblTelNo)
        Me.panBottom.Controls.Add(Me.lblTel)
        Me.panBottom.Controls.Add(Me.lblWeb)
        Me.panBottom.Controls.Add(Me.lblCompany)
        Me.panBottom.Controls.Add(Me.lblEmail)
        Me.panBottom.Controls.Add(Me.lblStatusInfo)
        Me.panBottom.Controls.Add(Me.lblCopyrightInfo)
        Me.panBottom.Controls.Add(Me.lblApplicationInfo)
        Me.panBottom.Controls.Add(Me.lblVersion)
        Me.panBottom.Controls.Add(Me.btnOk)
        resources.ApplyResources(Me.panBottom, "panBottom")
        Me.panBottom.Name = "panBottom"
        '
        'lblEmailAddress
        '
        resources.ApplyResources(Me.lblEmailAddress, "lblEmailAddress")
        Me.lblEmailAddress.Name = "lblEmailAddress"
        Me.lblEmailAddress.TabStop = True
        '
        'lblWebAddress
        '
        resources.ApplyResources(Me.lblWebAddress, "lblWebAddress")
        Me.lblWebAddress.Name = "lblWebAddress"
        Me.lblWebAddress.TabStop = True
        '
        'lblSupportUntil
        '
        resources.ApplyResources(Me.lblSupportUntil, "lblSupportUntil")
        Me.lblSupportUntil.Name = "lblSupportUntil"
        '
        'lblRegistration
        '
        resources.ApplyResources(Me.lblRegistration, "lblRegistration")
        Me.lblRegistration.Name = "lblRegistration"
        '
        'lblTelNo
        '
        resources.ApplyResources(Me.lblTelNo, "lblTelNo")
        Me.lblTelNo.Name = "lblTelNo"
        '
        'lblTel
        '
        resources.ApplyResources(Me.lblTel, "lblTel")
        Me.lblTel.Name = "lblTel"
        '
        'lblWeb
        '
        resources.ApplyResources(Me.lblWeb, "lblWeb")
        Me.lblWeb.Name = "lblWeb"
        '
        'lblCompany
        '
        resources.ApplyResources(Me.lblCompany, "lblCompany")
        Me.lblCompany.Name = "lblCompany"
        '
        'lblEmail
        '
        resources.ApplyResources(Me.lblEmail, "lblEmail")
        Me.lblEmail.Name = "lblEmail"
        '
        'lblStatusInfo
        '
        resources.ApplyResources(Me.lblStatusInfo, "lblStatusInfo")
        Me.lblStatusInfo.Name = "lblStatusInfo"
        '
        'lblCopyrightInfo
        '
        resources.ApplyResources(Me.lblCopyrightInfo, "lblCopyrightInfo")
        Me.lblCopyrightInfo.Name = "lblCopyrightInfo"
        '
        'lblApplicationInfo
        '
        resources.ApplyResources(Me.lblApplicationInfo, "lblApplicationInfo")
        Me.lblApplicationInfo.Name = "lblApplicationInfo"
        '
        'lblVersion
        '
        resources.ApplyResources(Me.lblVersion, "lblVersion")
        Me.lblVersion.Name = "lblVersion"
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'panImage
        '
        Me.panImage.Controls.Add(Me.picbox)
        resources.ApplyResources(Me.panImage, "panImage")
        Me.panImage.Name = "panImage"
        '
        'picbox
        '
        resources.ApplyResources(Me.picbox, "picbox")
        Me.picbox.Image = My.Resources.Resources.torrenix
        Me.picbox.Name = "picbox"
        Me.picbox.TabStop = False
        '
        'frmAbout
        '
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.panImage)
        Me.Controls.Add(Me.panBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.panBottom.ResumeLayout(False)
        Me.panBottom.PerformLayout()
        Me.panImage.ResumeLayout(False)
        CType(Me.picbox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class

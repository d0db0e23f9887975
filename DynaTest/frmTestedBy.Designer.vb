<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTestedBy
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

    Friend WithEvents butLogo As System.Windows.Forms.Button
    Friend WithEvents lblTestBy As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents txtTestedBy As System.Windows.Forms.TextBox
    Friend WithEvents txtDetails As System.Windows.Forms.TextBox
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents panLogo As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents grpReportHeader As System.Windows.Forms.GroupBox
    Friend WithEvents txtLogoPath As System.Windows.Forms.TextBox
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents radImage As System.Windows.Forms.RadioButton
    Friend WithEvents radText As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTestedBy))
        Me.butLogo = New System.Windows.Forms.Button
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.lblTestBy = New System.Windows.Forms.Label
        Me.lblDetails = New System.Windows.Forms.Label
        Me.txtTestedBy = New System.Windows.Forms.TextBox
        Me.txtDetails = New System.Windows.Forms.TextBox
        Me.panBottom = New System.Windows.Forms.Panel
        Me.panButtons = New System.Windows.Forms.Panel
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.panLogo = New System.Windows.Forms.Panel
        Me.grpReportHeader = New System.Windows.Forms.GroupBox
        Me.radImage = New System.Windows.Forms.RadioButton
        Me.radText = New System.Windows.Forms.RadioButton
        Me.txtLogoPath = New System.Windows.Forms.TextBox
        Me.panBottom.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.grpReportHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'butLogo
        '
        resources.ApplyResources(Me.butLogo, "butLogo")
        Me.butLogo.ImageList = Me.imgList
        Me.butLogo.Name = "butLogo"
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "")
        '
        'lblTestBy
        '
        resources.ApplyResources(Me.lblTestBy, "lblTestBy")
        Me.lblTestBy.Name = "lblTestBy"
        '
        'lblDetails
        '
        resources.ApplyResources(Me.lblDetails, "lblDetails")
        Me.lblDetails.Name = "lblDetails"
        '
        'txtTestedBy
        '
        resources.ApplyResources(Me.txtTestedBy, "txtTestedBy")
        Me.txtTestedBy.Name = "txtTestedBy"
        '
        'txtDetails
        '
        resources.ApplyResources(Me.txtDetails, "txtDetails")
        Me.txtDetails.Name = "txtDetails"
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.panButtons)
        resources.ApplyResources(Me.panBottom, "panBottom")
        Me.panBottom.Name = "panBottom"
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnOK)
        Me.panButtons.Controls.Add(Me.btnCancel)
        resources.ApplyResources(Me.panButtons, "panButtons")
        Me.panButtons.Name = "panButtons"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'panLogo
        '
        resources.ApplyResources(Me.panLogo, "panLogo")
        Me.panLogo.Name = "panLogo"
        '
        'grpReportHeader
        '
        Me.grpReportHeader.Controls.Add(Me.radImage)
        Me.grpReportHeader.Controls.Add(Me.radText)
        Me.grpReportHeader.Controls.Add(Me.txtLogoPath)
        Me.grpReportHeader.Controls.Add(Me.butLogo)
        Me.grpReportHeader.Controls.Add(Me.panLogo)
        Me.grpReportHeader.Controls.Add(Me.txtDetails)
        Me.grpReportHeader.Controls.Add(Me.lblDetails)
        resources.ApplyResources(Me.grpReportHeader, "grpReportHeader")
        Me.grpReportHeader.Name = "grpReportHeader"
        Me.grpReportHeader.TabStop = False
        '
        'radImage
        '
        resources.ApplyResources(Me.radImage, "radImage")
        Me.radImage.Name = "radImage"
        '
        'radText
        '
        resources.ApplyResources(Me.radText, "radText")
        Me.radText.Name = "radText"
        '
        'txtLogoPath
        '
        resources.ApplyResources(Me.txtLogoPath, "txtLogoPath")
        Me.txtLogoPath.Name = "txtLogoPath"
        '
        'frmTestedBy
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.grpReportHeader)
        Me.Controls.Add(Me.panBottom)
        Me.Controls.Add(Me.txtTestedBy)
        Me.Controls.Add(Me.lblTestBy)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTestedBy"
        Me.ShowInTaskbar = False
        Me.panBottom.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.grpReportHeader.ResumeLayout(False)
        Me.grpReportHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

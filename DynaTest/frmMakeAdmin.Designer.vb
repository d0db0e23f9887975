<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMakeAdmin
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnCancelAll As System.Windows.Forms.Button
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents dgrdManufacturer As System.Windows.Forms.DataGrid
    Friend WithEvents dgrdStyle As System.Windows.Forms.DataGridTableStyle

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.btnCancelAll = New System.Windows.Forms.Button
        Me.dgrdManufacturer = New System.Windows.Forms.DataGrid
        Me.dgrdStyle = New System.Windows.Forms.DataGridTableStyle
        Me.panBottom = New System.Windows.Forms.Panel
        Me.panButtons = New System.Windows.Forms.Panel
        CType(Me.dgrdManufacturer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBottom.SuspendLayout()
        Me.panButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnUpdate
        '
        Me.btnUpdate.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUpdate.Location = New System.Drawing.Point(40, 8)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdate.TabIndex = 1
        Me.btnUpdate.Text = "&Ok"
        '
        'btnCancelAll
        '
        Me.btnCancelAll.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancelAll.Location = New System.Drawing.Point(120, 8)
        Me.btnCancelAll.Name = "btnCancelAll"
        Me.btnCancelAll.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelAll.TabIndex = 2
        Me.btnCancelAll.Text = "&Cancel"
        '
        'dgrdManufacturer
        '
        Me.dgrdManufacturer.CaptionVisible = False
        Me.dgrdManufacturer.DataMember = ""
        Me.dgrdManufacturer.Dock = System.Windows.Forms.DockStyle.Top
        Me.dgrdManufacturer.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgrdManufacturer.Location = New System.Drawing.Point(0, 0)
        Me.dgrdManufacturer.Name = "dgrdManufacturer"
        Me.dgrdManufacturer.PreferredColumnWidth = 244
        Me.dgrdManufacturer.Size = New System.Drawing.Size(288, 248)
        Me.dgrdManufacturer.TabIndex = 3
        Me.dgrdManufacturer.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.dgrdStyle})
        '
        'dgrdStyle
        '
        Me.dgrdStyle.DataGrid = Me.dgrdManufacturer
        Me.dgrdStyle.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgrdStyle.MappingName = "xManufacturer"
        Me.dgrdStyle.SelectionBackColor = System.Drawing.SystemColors.Control
        Me.dgrdStyle.SelectionForeColor = System.Drawing.SystemColors.ControlText
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.panButtons)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(0, 246)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(288, 40)
        Me.panBottom.TabIndex = 197
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnCancelAll)
        Me.panButtons.Controls.Add(Me.btnUpdate)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panButtons.Location = New System.Drawing.Point(88, 0)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(200, 40)
        Me.panButtons.TabIndex = 1
        '
        'frmMakeAdmin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(288, 286)
        Me.Controls.Add(Me.panBottom)
        Me.Controls.Add(Me.dgrdManufacturer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMakeAdmin"
        Me.ShowInTaskbar = False
        Me.Text = "frmMakeAdmin"
        CType(Me.dgrdManufacturer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBottom.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmList2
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
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents panButtons As System.Windows.Forms.Panel
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnShow As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents stsBar As System.Windows.Forms.StatusBar
    Friend WithEvents panTotal As System.Windows.Forms.StatusBarPanel
    Friend WithEvents panFound As System.Windows.Forms.StatusBarPanel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.stsBar = New System.Windows.Forms.StatusBar()
        Me.panTotal = New System.Windows.Forms.StatusBarPanel()
        Me.panFound = New System.Windows.Forms.StatusBarPanel()
        Me.panBottom = New System.Windows.Forms.Panel()
        Me.btnShow = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.panButtons = New System.Windows.Forms.Panel()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.dgrdList2 = New System.Windows.Forms.DataGridView()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.panSearch = New System.Windows.Forms.Panel()
        CType(Me.panTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panFound, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBottom.SuspendLayout()
        Me.panButtons.SuspendLayout()
        CType(Me.dgrdList2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panSearch.SuspendLayout()
        Me.SuspendLayout()
        '
        'stsBar
        '
        Me.stsBar.Location = New System.Drawing.Point(0, 330)
        Me.stsBar.Name = "stsBar"
        Me.stsBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.panTotal, Me.panFound})
        Me.stsBar.ShowPanels = True
        Me.stsBar.Size = New System.Drawing.Size(602, 22)
        Me.stsBar.TabIndex = 3
        '
        'panTotal
        '
        Me.panTotal.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.panTotal.MinWidth = 120
        Me.panTotal.Name = "panTotal"
        Me.panTotal.Width = 120
        '
        'panFound
        '
        Me.panFound.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.panFound.MinWidth = 120
        Me.panFound.Name = "panFound"
        Me.panFound.Width = 465
        '
        'panBottom
        '
        Me.panBottom.Controls.Add(Me.btnShow)
        Me.panBottom.Controls.Add(Me.btnEdit)
        Me.panBottom.Controls.Add(Me.btnNew)
        Me.panBottom.Controls.Add(Me.btnDelete)
        Me.panBottom.Controls.Add(Me.panButtons)
        Me.panBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panBottom.Location = New System.Drawing.Point(0, 298)
        Me.panBottom.Name = "panBottom"
        Me.panBottom.Size = New System.Drawing.Size(602, 32)
        Me.panBottom.TabIndex = 2
        '
        'btnShow
        '
        Me.btnShow.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnShow.Location = New System.Drawing.Point(8, 4)
        Me.btnShow.Name = "btnShow"
        Me.btnShow.Size = New System.Drawing.Size(75, 23)
        Me.btnShow.TabIndex = 0
        Me.btnShow.Text = "-Button1"
        '
        'btnEdit
        '
        Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEdit.Location = New System.Drawing.Point(168, 4)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(75, 23)
        Me.btnEdit.TabIndex = 3
        Me.btnEdit.Text = "-Button2"
        '
        'btnNew
        '
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNew.Location = New System.Drawing.Point(88, 4)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 23)
        Me.btnNew.TabIndex = 2
        Me.btnNew.Text = "-Button1"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(8, 4)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 1
        Me.btnDelete.Text = "Button1"
        '
        'panButtons
        '
        Me.panButtons.Controls.Add(Me.btnSelect)
        Me.panButtons.Controls.Add(Me.btnCancel)
        Me.panButtons.Dock = System.Windows.Forms.DockStyle.Right
        Me.panButtons.Location = New System.Drawing.Point(428, 0)
        Me.panButtons.Name = "panButtons"
        Me.panButtons.Size = New System.Drawing.Size(174, 32)
        Me.panButtons.TabIndex = 1
        '
        'btnSelect
        '
        Me.btnSelect.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSelect.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSelect.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSelect.Location = New System.Drawing.Point(12, 4)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnSelect.TabIndex = 0
        Me.btnSelect.Text = "-Select"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCancel.Location = New System.Drawing.Point(92, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "-Cancel"
        '
        'dgrdList2
        '
        Me.dgrdList2.AllowUserToAddRows = False
        Me.dgrdList2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgrdList2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgrdList2.Location = New System.Drawing.Point(0, 27)
        Me.dgrdList2.Name = "dgrdList2"
        Me.dgrdList2.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.dgrdList2.Size = New System.Drawing.Size(602, 271)
        Me.dgrdList2.TabIndex = 4
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.Location = New System.Drawing.Point(7, 6)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(47, 13)
        Me.lblSearch.TabIndex = 0
        Me.lblSearch.Text = "-Search:"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(68, 3)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(225, 20)
        Me.txtSearch.TabIndex = 1
        '
        'panSearch
        '
        Me.panSearch.Controls.Add(Me.txtSearch)
        Me.panSearch.Controls.Add(Me.lblSearch)
        Me.panSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.panSearch.Location = New System.Drawing.Point(0, 0)
        Me.panSearch.Name = "panSearch"
        Me.panSearch.Size = New System.Drawing.Size(602, 27)
        Me.panSearch.TabIndex = 5
        '
        'frmList2
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(602, 352)
        Me.Controls.Add(Me.dgrdList2)
        Me.Controls.Add(Me.panSearch)
        Me.Controls.Add(Me.panBottom)
        Me.Controls.Add(Me.stsBar)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmList2"
        Me.ShowInTaskbar = False
        Me.Text = "-frmList2"
        CType(Me.panTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panFound, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBottom.ResumeLayout(False)
        Me.panButtons.ResumeLayout(False)
        CType(Me.dgrdList2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panSearch.ResumeLayout(False)
        Me.panSearch.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgrdList2 As System.Windows.Forms.DataGridView
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents panSearch As System.Windows.Forms.Panel
End Class

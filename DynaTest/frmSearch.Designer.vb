<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents lblTestedBy As System.Windows.Forms.Label
    Friend WithEvents lblTestIDTest As System.Windows.Forms.Label
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents lblTractorYear As System.Windows.Forms.Label
    Friend WithEvents txtTractorYear As System.Windows.Forms.TextBox
    Friend WithEvents lblSerialNo As System.Windows.Forms.Label
    Friend WithEvents txtSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents lblRegistration As System.Windows.Forms.Label
    Friend WithEvents txtRegistration As System.Windows.Forms.TextBox
    Friend WithEvents lblMake As System.Windows.Forms.Label
    Friend WithEvents txtMake As System.Windows.Forms.TextBox
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblTestDone As System.Windows.Forms.Label
    Friend WithEvents radRange As System.Windows.Forms.RadioButton
    Friend WithEvents radYear As System.Windows.Forms.RadioButton
    Friend WithEvents radMonth As System.Windows.Forms.RadioButton
    Friend WithEvents radWeek As System.Windows.Forms.RadioButton
    Friend WithEvents radNone As System.Windows.Forms.RadioButton
    Friend WithEvents txtTestID As System.Windows.Forms.TextBox
    Friend WithEvents txtTestedBy As System.Windows.Forms.TextBox
    Friend WithEvents btnAdvanced As System.Windows.Forms.Button
    Friend WithEvents lblCustomerName As System.Windows.Forms.Label
    Friend WithEvents txtCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents lblContactName As System.Windows.Forms.Label
    Friend WithEvents txtContactName As System.Windows.Forms.TextBox
    Friend WithEvents lblPostCode As System.Windows.Forms.Label
    Friend WithEvents txtPostCode As System.Windows.Forms.TextBox
    Friend WithEvents btnSimple As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
        Me.lblTestedBy = New System.Windows.Forms.Label
        Me.lblTestIDTest = New System.Windows.Forms.Label
        Me.lblModel = New System.Windows.Forms.Label
        Me.txtModel = New System.Windows.Forms.TextBox
        Me.lblTractorYear = New System.Windows.Forms.Label
        Me.txtTractorYear = New System.Windows.Forms.TextBox
        Me.lblSerialNo = New System.Windows.Forms.Label
        Me.txtSerialNo = New System.Windows.Forms.TextBox
        Me.lblRegistration = New System.Windows.Forms.Label
        Me.txtRegistration = New System.Windows.Forms.TextBox
        Me.lblMake = New System.Windows.Forms.Label
        Me.txtMake = New System.Windows.Forms.TextBox
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblTo = New System.Windows.Forms.Label
        Me.txtTestID = New System.Windows.Forms.TextBox
        Me.txtTestedBy = New System.Windows.Forms.TextBox
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker
        Me.dtpTo = New System.Windows.Forms.DateTimePicker
        Me.btnSearch = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lblTestDone = New System.Windows.Forms.Label
        Me.radRange = New System.Windows.Forms.RadioButton
        Me.radYear = New System.Windows.Forms.RadioButton
        Me.radMonth = New System.Windows.Forms.RadioButton
        Me.radWeek = New System.Windows.Forms.RadioButton
        Me.radNone = New System.Windows.Forms.RadioButton
        Me.btnAdvanced = New System.Windows.Forms.Button
        Me.lblCustomerName = New System.Windows.Forms.Label
        Me.txtCustomerName = New System.Windows.Forms.TextBox
        Me.lblContactName = New System.Windows.Forms.Label
        Me.txtContactName = New System.Windows.Forms.TextBox
        Me.lblPostCode = New System.Windows.Forms.Label
        Me.txtPostCode = New System.Windows.Forms.TextBox
        Me.btnSimple = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblTestedBy
        '
        resources.ApplyResources(Me.lblTestedBy, "lblTestedBy")
        Me.lblTestedBy.Name = "lblTestedBy"
        '
        'lblTestIDTest
        '
        resources.ApplyResources(Me.lblTestIDTest, "lblTestIDTest")
        Me.lblTestIDTest.Name = "lblTestIDTest"
        '
        'lblModel
        '
        resources.ApplyResources(Me.lblModel, "lblModel")
        Me.lblModel.Name = "lblModel"
        '
        'txtModel
        '
        resources.ApplyResources(Me.txtModel, "txtModel")
        Me.txtModel.Name = "txtModel"
        Me.txtModel.Tag = "Model"
        '
        'lblTractorYear
        '
        resources.ApplyResources(Me.lblTractorYear, "lblTractorYear")
        Me.lblTractorYear.Name = "lblTractorYear"
        '
        'txtTractorYear
        '
        resources.ApplyResources(Me.txtTractorYear, "txtTractorYear")
        Me.txtTractorYear.Name = "txtTractorYear"
        Me.txtTractorYear.Tag = "TractorYear"
        '
        'lblSerialNo
        '
        resources.ApplyResources(Me.lblSerialNo, "lblSerialNo")
        Me.lblSerialNo.Name = "lblSerialNo"
        '
        'txtSerialNo
        '
        resources.ApplyResources(Me.txtSerialNo, "txtSerialNo")
        Me.txtSerialNo.Name = "txtSerialNo"
        Me.txtSerialNo.Tag = "SerialNo"
        '
        'lblRegistration
        '
        resources.ApplyResources(Me.lblRegistration, "lblRegistration")
        Me.lblRegistration.Name = "lblRegistration"
        '
        'txtRegistration
        '
        resources.ApplyResources(Me.txtRegistration, "txtRegistration")
        Me.txtRegistration.Name = "txtRegistration"
        Me.txtRegistration.Tag = "Registration"
        '
        'lblMake
        '
        resources.ApplyResources(Me.lblMake, "lblMake")
        Me.lblMake.Name = "lblMake"
        '
        'txtMake
        '
        resources.ApplyResources(Me.txtMake, "txtMake")
        Me.txtMake.Name = "txtMake"
        Me.txtMake.Tag = "Make"
        '
        'lblFrom
        '
        resources.ApplyResources(Me.lblFrom, "lblFrom")
        Me.lblFrom.Name = "lblFrom"
        '
        'lblTo
        '
        resources.ApplyResources(Me.lblTo, "lblTo")
        Me.lblTo.Name = "lblTo"
        '
        'txtTestID
        '
        resources.ApplyResources(Me.txtTestID, "txtTestID")
        Me.txtTestID.Name = "txtTestID"
        Me.txtTestID.Tag = "TestID"
        '
        'txtTestedBy
        '
        resources.ApplyResources(Me.txtTestedBy, "txtTestedBy")
        Me.txtTestedBy.Name = "txtTestedBy"
        Me.txtTestedBy.Tag = "TestedBy"
        '
        'dtpFrom
        '
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpFrom, "dtpFrom")
        Me.dtpFrom.MaxDate = New Date(3000, 1, 1, 0, 0, 0, 0)
        Me.dtpFrom.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.dtpFrom.Name = "dtpFrom"
        '
        'dtpTo
        '
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpTo, "dtpTo")
        Me.dtpTo.MaxDate = New Date(3000, 1, 1, 0, 0, 0, 0)
        Me.dtpTo.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.dtpTo.Name = "dtpTo"
        '
        'btnSearch
        '
        Me.btnSearch.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'lblTestDone
        '
        resources.ApplyResources(Me.lblTestDone, "lblTestDone")
        Me.lblTestDone.Name = "lblTestDone"
        '
        'radRange
        '
        resources.ApplyResources(Me.radRange, "radRange")
        Me.radRange.Name = "radRange"
        '
        'radYear
        '
        resources.ApplyResources(Me.radYear, "radYear")
        Me.radYear.Name = "radYear"
        '
        'radMonth
        '
        resources.ApplyResources(Me.radMonth, "radMonth")
        Me.radMonth.Name = "radMonth"
        '
        'radWeek
        '
        resources.ApplyResources(Me.radWeek, "radWeek")
        Me.radWeek.Name = "radWeek"
        '
        'radNone
        '
        resources.ApplyResources(Me.radNone, "radNone")
        Me.radNone.Checked = True
        Me.radNone.Name = "radNone"
        Me.radNone.TabStop = True
        '
        'btnAdvanced
        '
        resources.ApplyResources(Me.btnAdvanced, "btnAdvanced")
        Me.btnAdvanced.Name = "btnAdvanced"
        '
        'lblCustomerName
        '
        resources.ApplyResources(Me.lblCustomerName, "lblCustomerName")
        Me.lblCustomerName.Name = "lblCustomerName"
        '
        'txtCustomerName
        '
        resources.ApplyResources(Me.txtCustomerName, "txtCustomerName")
        Me.txtCustomerName.Name = "txtCustomerName"
        '
        'lblContactName
        '
        resources.ApplyResources(Me.lblContactName, "lblContactName")
        Me.lblContactName.Name = "lblContactName"
        '
        'txtContactName
        '
        resources.ApplyResources(Me.txtContactName, "txtContactName")
        Me.txtContactName.Name = "txtContactName"
        '
        'lblPostCode
        '
        resources.ApplyResources(Me.lblPostCode, "lblPostCode")
        Me.lblPostCode.Name = "lblPostCode"
        '
        'txtPostCode
        '
        resources.ApplyResources(Me.txtPostCode, "txtPostCode")
        Me.txtPostCode.Name = "txtPostCode"
        '
        'btnSimple
        '
        resources.ApplyResources(Me.btnSimple, "btnSimple")
        Me.btnSimple.Name = "btnSimple"
        '
        'frmSearch
        '
        Me.AcceptButton = Me.btnSearch
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnSimple)
        Me.Controls.Add(Me.lblPostCode)
        Me.Controls.Add(Me.txtPostCode)
        Me.Controls.Add(Me.txtContactName)
        Me.Controls.Add(Me.txtCustomerName)
        Me.Controls.Add(Me.txtTestID)
        Me.Controls.Add(Me.txtRegistration)
        Me.Controls.Add(Me.txtMake)
        Me.Controls.Add(Me.txtModel)
        Me.Controls.Add(Me.txtTractorYear)
        Me.Controls.Add(Me.txtTestedBy)
        Me.Controls.Add(Me.txtSerialNo)
        Me.Controls.Add(Me.lblContactName)
        Me.Controls.Add(Me.lblCustomerName)
        Me.Controls.Add(Me.btnAdvanced)
        Me.Controls.Add(Me.radNone)
        Me.Controls.Add(Me.radWeek)
        Me.Controls.Add(Me.radMonth)
        Me.Controls.Add(Me.radYear)
        Me.Controls.Add(Me.radRange)
        Me.Controls.Add(Me.lblTestDone)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.dtpTo)
        Me.Controls.Add(Me.dtpFrom)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.lblTestIDTest)
        Me.Controls.Add(Me.lblRegistration)
        Me.Controls.Add(Me.lblModel)
        Me.Controls.Add(Me.lblMake)
        Me.Controls.Add(Me.lblTractorYear)
        Me.Controls.Add(Me.lblTestedBy)
        Me.Controls.Add(Me.lblSerialNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearch"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

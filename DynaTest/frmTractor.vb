Imports System.Resources

''' <summary>
''' Adds or edits one customer tractor (clsInfoTractor, table aCustomerTractor): its customer, its
''' model (a make, then one of that make's models), registration, serial number and year. In
''' manufacturer mode it is a customer's engine, which has no registration.
''' </summary>
Public Class frmTractor
    Private mresStrings As New ResourceManager("DynaTest.Dyno", GetType(frmTractor).Module.Assembly)
    Private mclsTractor As clsInfoTractor
    Private mclsModel As clsInfoTractorModel
    Private meprYear As New ErrorProvider

    ''' <summary>
    ''' Key of the created/ edited customer tractor
    ''' </summary>
    Public ReadOnly Property KeyID() As OleDatabase.DBinteger
        Get
            If Not IsNothing(mclsTractor) Then
                Return mclsTractor.CustomerTractorNo
            Else : Return New OleDatabase.DBinteger With {.IsNull = True, .iValue = -1}
            End If
        End Get
    End Property

    ''' <summary>
    ''' iKey -1 opens the dialog for a new customer tractor.
    ''' </summary>
    Public Sub New(ByVal sDBLocation As String, ByVal bManufacturerMode As Boolean, _
                   Optional ByVal iKey As Integer = clsInfoTractor.ciNewCustomerTractor)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ScreenSetup(sDBLocation, bManufacturerMode, iKey)
    End Sub

    Private Sub ScreenSetup(ByVal sDBLocation As String, ByVal bManufacturerMode As Boolean, ByVal iKey As Integer)
        Dim uTractor As clsInfoTractor.CustomerTractorDetails
        Dim iCustomerID As Integer = clsInfoCustomer.ciNewCustomer

        Try
            btnOK.Text = mresStrings.GetString("iOK")
            btnCancel.Text = mresStrings.GetString("iCancel")
            lblCustomerName.Text = mresStrings.GetString("iCustomerName") & ":"
            lblMake.Text = mresStrings.GetString("iMake") & ":"
            lblModel.Text = mresStrings.GetString("iModel") & ":"
            lblRegistration.Text = mresStrings.GetString("iRegistration") & ":"
            lblSerialNo.Text = mresStrings.GetString("iSerialNo") & ":"
            lblTractorYear.Text = mresStrings.GetString("iTractorYear") & ":"
            lblRegistration.Visible = Not bManufacturerMode
            txtRegistration.Visible = Not bManufacturerMode
            meprYear.BlinkStyle = ErrorBlinkStyle.NeverBlink

            mclsModel = New clsInfoTractorModel(sDBLocation)
            mclsModel.LoadMakeList(cboMake)
            ' A key other than -1 loads the record here.
            mclsTractor = New clsInfoTractor(sDBLocation, iKey)
            uTractor = mclsTractor.CustomerTractorDetail

            If iKey = clsInfoTractor.ciNewCustomerTractor Then
                Me.Text = mresStrings.GetString(If(bManufacturerMode, "tEngineNew", "tTractorNew"))
                mclsTractor.RecordState = OleDatabase.RecordStatus.NewItem
            Else
                Me.Text = mresStrings.GetString(If(bManufacturerMode, "tEngineEdit", "tTractorEdit"))
                txtRegistration.Text = uTractor.sRegistration
                txtSerialNo.Text = uTractor.sSerialNo
                If Not uTractor.uTractorYear.IsNull Then txtTractorYear.Text = uTractor.uTractorYear.iValue.ToString()
                If Not uTractor.uCustomerID.IsNull Then iCustomerID = uTractor.uCustomerID.iValue
                If Not uTractor.uTractorID.IsNull Then
                    ' Choosing the make loads its models; then the model is chosen among them.
                    cboMake.SelectedIndex = cboMake.Items.IndexOf( _
                        New clsInfoTractorModel(sDBLocation, uTractor.uTractorID.iValue).TractorDetail.sMake)
                    LoadModels(uTractor.uTractorID.iValue)
                End If
            End If
            cboCustomer.SelectedIndex = New clsInfoCustomer(sDBLocation).LoadCustomerList(cboCustomer, iCustomerID)
        Catch ex As Exception
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    mresStrings.GetString("eScreenLoad"), mresStrings.GetString("tError"), False)
        End Try
        SetOK()
    End Sub

    ''' <summary>
    ''' Lists the models of the chosen make and selects the one with iTractorID, if listed.
    ''' </summary>
    Private Sub LoadModels(ByVal iTractorID As Integer)
        If cboMake.SelectedIndex < 0 Then
            cboModel.Items.Clear()
        Else
            cboModel.SelectedIndex = mclsModel.LoadModelList(cboModel, iTractorID, CStr(cboMake.SelectedItem))
        End If
    End Sub

    Private Sub cboMake_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMake.SelectedIndexChanged
        Try
            LoadModels(clsInfoTractorModel.ciNewTractor)
        Catch ex As Exception
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Information, ex.Message, mresStrings.GetString("tError"), False)
        End Try
        SetOK()
    End Sub

    ''' <summary>
    ''' clsInfoTractor.Save needs a customer, a model and a registration or serial number; the year
    ''' may be empty.
    ''' </summary>
    Private Sub SetOK() Handles cboCustomer.SelectedIndexChanged, cboModel.SelectedIndexChanged, _
            txtRegistration.TextChanged, txtSerialNo.TextChanged, txtTractorYear.TextChanged
        Dim iMin As Integer
        Dim iMax As Integer

        btnOK.Enabled = cboCustomer.SelectedIndex >= 0 AndAlso cboModel.SelectedIndex >= 0 AndAlso _
            (txtRegistration.Text.Length > 0 OrElse txtSerialNo.Text.Length > 0) AndAlso _
            clsValidation.IsInRange(txtTractorYear, iMin, iMax)
    End Sub

    Private Sub txtTractorYear_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTractorYear.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtTractorYear_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTractorYear.Validated
        Dim iMin As Integer
        Dim iMax As Integer

        If clsValidation.IsInRange(txtTractorYear, iMin, iMax) Then
            meprYear.SetError(txtTractorYear, Nothing)
        Else
            meprYear.SetError(txtTractorYear, String.Format(mresStrings.GetString("eOutOfRange"), iMin, iMax))
        End If
    End Sub

    ''' <summary>
    ''' Save writes only a record that differs from the one loaded, and clears Changed when there is
    ''' nothing to write; either way the dialog closes with OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim uTractor As clsInfoTractor.CustomerTractorDetails = mclsTractor.CustomerTractorDetail

        Try
            uTractor.uCustomerID = CType(cboCustomer.SelectedItem, clsInfoCustomer.CustomerDetails).uCustomerID
            uTractor.uTractorID = CType(cboModel.SelectedItem, clsInfoTractorModel.TractorDetails).uTractorID
            uTractor.sRegistration = txtRegistration.Text
            uTractor.sSerialNo = txtSerialNo.Text
            OleDatabase.GetFormValue(uTractor.uTractorYear, txtTractorYear.Text)

            mclsTractor.Changed = True
            If mclsTractor.Save(uTractor) OrElse Not mclsTractor.Changed Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            ' The exception's own message is shown to the user.
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Information, ex.Message, mresStrings.GetString("tError"), False)
        End Try
    End Sub

End Class

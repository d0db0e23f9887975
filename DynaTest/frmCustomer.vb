''' <summary>
''' A dialog for creating or editing one customer record. The constructor's -1 key means a new
''' record, and any other key is loaded through clsInfoCustomer.Retrieve into eight text boxes.
''' Every TextChanged handler sets the shared Changed flag. The customer-name box also drives the OK
''' button, through SetOK, and the error icon. OK calls SaveCustomer, which writes a CustomerDetails
''' structure only when the boxes hold something new. The dialog closes with DialogResult.OK only
''' when that returns True. KeyID then gives the caller the record's key.
''' </summary>
Public Class frmCustomer
    ''' <summary>
    ''' Holds the record together with its Changed flag and RecordState, and is shared by loading,
    ''' saving and every text-change handler.
    ''' </summary>
    Private mclsCustomer As clsInfoCustomer
    Private meprCustName As ErrorProvider
    Private mresStrings As New Resources.ResourceManager("DynaTest.Dyno", GetType(frmCustomer).Module.Assembly)

#Region "Properties"

    ''' <summary>
    ''' Drives the OK button: SetOK enables it only while clsValidation.IsNotZeroLength accepts the
    ''' customer-name box.
    ''' </summary>
    Private ReadOnly Property ValidCustomer() As Boolean
        Get
            Return clsValidation.IsNotZeroLength(txtCustomerName)
        End Get
    End Property
    ''' <summary>
    ''' Key of the created/ edited customer
    ''' </summary>
    Public ReadOnly Property KeyID() As OleDatabase.DBinteger
        Get
            ' mclsCustomer is unset only if ScreenSetup failed before creating it, and then a null
            ' DBinteger is returned with iValue -1, the same sentinel the constructor uses for a
            ' new record.
            If Not IsNothing(mclsCustomer) Then
                Return mclsCustomer.CustomerNo
            Else : Return New OleDatabase.DBinteger With {.IsNull = True, .iValue = -1}
            End If
        End Get
    End Property

#End Region

#Region "Form level functions"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal sDBLocation As String, Optional ByVal iKey As Integer = -1)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ScreenSetup(sDBLocation, iKey)

    End Sub

    Private Sub ScreenSetup(ByVal sDBLocation As String, ByVal iKey As Integer)
        ' Failures while setting labels, creating the class or loading are shown as a screen-load
        ' message instead of escaping from the constructor, so the form still opens.
        Try
            'Set loadtime labels
            btnCancel.Text = mresStrings.GetString("iCancel")
            btnOK.Text = mresStrings.GetString("iOK")
            lblAddress.Text = mresStrings.GetString("iAddress") & ":"
            lblContactEmail.Text = mresStrings.GetString("iContactEmail") & ":"
            lblContactFaxNo.Text = mresStrings.GetString("iContactFaxNo") & ":"
            lblContactMobNo.Text = mresStrings.GetString("iContactMobNo") & ":"
            lblContactName.Text = mresStrings.GetString("iContactName") & ":"
            lblContactTelNo.Text = mresStrings.GetString("iContactTelNo") & ":"
            lblCustomerName.Text = mresStrings.GetString("iCustomerName") & ":"
            lblPostCode.Text = mresStrings.GetString("iPostCode") & ":"

            'Setup class and load data if existing
            mclsCustomer = New clsInfoCustomer(sDBLocation, -1)
            'Setup error provider validation
            meprCustName = New ErrorProvider
            ' The name box's error icon sits 2 pixels to its right and does not blink.
            meprCustName.SetIconAlignment(txtCustomerName, ErrorIconAlignment.MiddleRight)
            meprCustName.SetIconPadding(txtCustomerName, 2)
            meprCustName.BlinkStyle = ErrorBlinkStyle.NeverBlink

            LoadCustomer(iKey)
        Catch ex As Exception
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    mresStrings.GetString("eScreenLoad"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

    Private Sub LoadCustomer(ByVal iKeyID As Integer)
        ' -1 is the constructor's default and marks a new record, so nothing is retrieved.
        If iKeyID = -1 Then
            'must set title because may have been modular
            Me.Text = mresStrings.GetString("tCustomerNew")
            mclsCustomer.RecordState = OleDatabase.RecordStatus.NewItem
        Else
            Me.Text = mresStrings.GetString("tCustomerEdit")
            ' If Retrieve returns False, the boxes stay empty, the title still reads as an edit,
            ' and RecordState is whatever Retrieve left.
            If mclsCustomer.Retrieve(iKeyID) Then
                txtCustomerName.Text = mclsCustomer.CustomerDetail.sCustomerName
                txtContactName.Text = mclsCustomer.CustomerDetail.sContactName
                txtAddress.Text = mclsCustomer.CustomerDetail.sAddress
                txtPostCode.Text = mclsCustomer.CustomerDetail.sPostCode
                txtContactTelNo.Text = mclsCustomer.CustomerDetail.sContactTelNo
                txtContactMobNo.Text = mclsCustomer.CustomerDetail.sContactMobNo
                txtContactFaxNo.Text = mclsCustomer.CustomerDetail.sContactFaxNo
                txtContactEmail.Text = mclsCustomer.CustomerDetail.sContactEmail
            End If
        End If
        'Just make sure the class is reset to unchanged status
        mclsCustomer.Changed = False
        ' Filling the boxes above raised TextChanged and set Changed to True, which is why it was
        ' just cleared. Without that, an untouched edit would look changed. SetOK then sets OK for
        ' the loaded name.
        SetOK()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A False result keeps the dialog open so the user can correct the input or retry.
        If SaveCustomer() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

#End Region        'FORM LEVEL FUNCTIONS

#Region "Save data"
    ''' <summary>
    ''' Takes the user selected values and saves them in a structure to the database
    ''' </summary>
    Private Function SaveCustomer() As Boolean
        Dim recCustomer As clsInfoCustomer.CustomerDetails
        Dim bSetSave As Boolean = False
        Dim bSaved As Boolean = False
        Try
            ' If no box was typed in since loading, nothing is written and the result is True, so
            ' OK still closes the dialog.
            If mclsCustomer.Changed Then
                ' A new record is saved only if some box is non-empty. VB treats a String compared
                ' with Nothing as "", so Text <> Nothing is True for "A" and False for "". An
                ' existing record is saved only if some box differs from the loaded
                ' CustomerDetail.
                If mclsCustomer.RecordState = OleDatabase.RecordStatus.NewItem Then
                    'see if something worth saving
                    If txtAddress.Text <> Nothing OrElse _
                            txtContactEmail.Text <> Nothing OrElse _
                            txtContactName.Text <> Nothing OrElse _
                            txtContactTelNo.Text <> Nothing OrElse _
                            txtContactMobNo.Text <> Nothing OrElse _
                            txtContactFaxNo.Text <> Nothing OrElse _
                            txtPostCode.Text <> Nothing OrElse _
                            txtCustomerName.Text <> Nothing Then
                        bSetSave = True
                    End If
                ElseIf mclsCustomer.RecordState = OleDatabase.RecordStatus.Existing Then
                    'see if some difference
                    If mclsCustomer.CustomerDetail.sAddress <> txtAddress.Text OrElse _
                            mclsCustomer.CustomerDetail.sContactEmail <> txtContactEmail.Text OrElse _
                            mclsCustomer.CustomerDetail.sContactName <> txtContactName.Text OrElse _
                            mclsCustomer.CustomerDetail.sContactTelNo <> txtContactTelNo.Text OrElse _
                            mclsCustomer.CustomerDetail.sContactMobNo <> txtContactMobNo.Text OrElse _
                            mclsCustomer.CustomerDetail.sContactFaxNo <> txtContactFaxNo.Text OrElse _
                            mclsCustomer.CustomerDetail.sCustomerName <> txtCustomerName.Text OrElse _
                            mclsCustomer.CustomerDetail.sPostCode <> txtPostCode.Text Then
                        bSetSave = True
                    End If
                End If
                ' Typing and then restoring the original text sets Changed but finds no
                ' difference, so bSaved becomes True without a write.
                If bSetSave Then
                    'Do SAVE
                    recCustomer.sAddress = txtAddress.Text
                    recCustomer.sContactEmail = txtContactEmail.Text
                    recCustomer.sContactName = txtContactName.Text
                    recCustomer.sContactTelNo = txtContactTelNo.Text
                    recCustomer.sContactMobNo = txtContactMobNo.Text
                    recCustomer.sContactFaxNo = txtContactFaxNo.Text
                    recCustomer.sCustomerName = txtCustomerName.Text
                    recCustomer.sPostCode = txtPostCode.Text
                    ' Every box is copied, not only the changed ones, so Save receives the whole
                    ' record.
                    bSaved = mclsCustomer.Save(recCustomer)
                Else : bSaved = True
                End If
            Else : bSaved = True
            End If
        Catch ex As Exception
            ' bSaved is still False here, so an exception keeps the dialog open after the message.
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Information, ex.Message, mresStrings.GetString("tError"), False)
        End Try
        Return bSaved
    End Function

#End Region

#Region "Error Check"
    ''' <summary>
    ''' Runs when focus leaves the name box. Passing Nothing clears the icon, while a missing name
    ''' shows the resource message beside it.
    ''' </summary>
    Private Sub txtCustomerName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomerName.Validated
        If clsValidation.IsNotZeroLength(txtCustomerName) Then
            meprCustName.SetError(txtCustomerName, Nothing)
        Else : meprCustName.SetError(txtCustomerName, mresStrings.GetString("eValueRequired"))
        End If
        SetOK()
    End Sub

    ''' <summary>
    ''' Enable or disable the OK button based on whether the changes will be saveable
    ''' </summary>
    Private Sub SetOK()
        If ValidCustomer Then
            btnOK.Enabled = True
        Else : btnOK.Enabled = False
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Marks the record changed for all eight boxes. txtCustomerName also has its own handler
    ''' below, so both run on each of its changes.
    ''' </summary>
    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomerName.TextChanged, _
            txtContactEmail.TextChanged, txtContactTelNo.TextChanged, txtContactMobNo.TextChanged, txtContactFaxNo.TextChanged, _
            txtAddress.TextChanged, txtPostCode.TextChanged, txtContactName.TextChanged
        mclsCustomer.Changed = True
    End Sub

    ''' <summary>
    ''' Re-evaluates OK on every keystroke in the name, so the button follows the name without
    ''' waiting for validation.
    ''' </summary>
    Private Sub txtCustomerName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomerName.TextChanged
        SetOK()
        mclsCustomer.Changed = True
    End Sub
End Class

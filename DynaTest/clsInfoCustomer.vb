Imports System.Data.OleDb
Imports System.Data.Common

''' <summary>
''' Data access for the aCustomer table. Instance state holds one customer (CustomerDetail) and its
''' key (CustomerNo); Changed and RecordState come from OleDatabase and control whether Save writes
''' anything.
''' </summary>
Public Class clsInfoCustomer
    Inherits OleDatabase

    Public Structure CustomerDetails
        Public sAddress As String
        Public sContactEmail As String
        Public sContactFaxNo As String
        Public sContactMobNo As String
        Public sContactName As String
        Public sContactTelNo As String
        Public uCustomerID As DBinteger
        Public sCustomerName As String
        Public sPostCode As String

        ''' <summary>
        ''' Combo boxes show this text, because LoadCustomerList adds the structure itself as the
        ''' item.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sStr As String

            sStr = sCustomerName

            Return sStr
        End Function
    End Structure

#Region "Members"
    ''' <summary>
    ''' Resource keys in "DynaTest.Dyno" supply the error texts. The csE... constants below are keys
    ''' into it, not messages.
    ''' </summary>
    Private mresStrings As New System.Resources.ResourceManager("DynaTest.Dyno", GetType(clsInfoCustomer).Module.Assembly)

    ' Exceptions Messages
    Public Const ciNewCustomer As Integer = -1
    ''' <summary>
    ''' When DbErrors is false, these keys are thrown as the message text itself, without a resource
    ''' lookup.
    ''' </summary>
    Public Const csEFailedSaveCustomer As String = "eFailSaveCustomer"
    Public Const csEFailedDelCustomer As String = "eFailDelCustomer"
    Public Const csEFailedInsertCustomer As String = "eFailInsertCustomer"

    Public Const csEGetCustomerNo As String = "eGetCustomerNo"

    ' defines class constants and variables
    Public Const csTableName As String = "aCustomer"

    ''' <summary>
    ''' Its IsNull is True until a customer has been retrieved or saved. Save uses it as the key of
    ''' an existing record.
    ''' </summary>
    Private muCustomerNo As DBinteger
    Private muCustomer As CustomerDetails
    Private mdsCustomer As aCustomer

    ' defines class variables and database components
    Private mdbComSelCustomer As OleDbCommand
    Private mdbComSelCustomerNo As OleDbCommand
    Private mdbComInsCustomer As OleDbCommand
    Private mdbComUpdCustomer As OleDbCommand
    Private mdbComDelCustomer As OleDbCommand
    Private mdbComSelCountCustomer As OleDbCommand


    Public Property CustomerDetail() As CustomerDetails
        Get
            Return muCustomer
        End Get
        Set(ByVal value As CustomerDetails)
            muCustomer = value
        End Set
    End Property
    Public Property dsCustomer() As aCustomer
        Get
            Return mdsCustomer
        End Get
        Set(ByVal value As aCustomer)
            mdsCustomer = value
        End Set
    End Property

    Public ReadOnly Property CustomerNo() As DBinteger
        Get
            Return muCustomerNo
        End Get
    End Property

#End Region

#Region "Initialisation"

    ''' <summary>
    ''' Passing ciNewCustomer (-1) or leaving the argument out gives an empty, unsaved customer. Any
    ''' other value loads that customer at once.
    ''' </summary>
    Public Sub New(ByVal sDBLocation As String, Optional ByVal iCustomerNo As Integer = ciNewCustomer)

        MyBase.New(sDBLocation)

        Try

            ' The key inside the details stays null until Retrieve or Save sets a real customer.
            muCustomer.uCustomerID.IsNull = True

            ' setup database connection, commands and adapter
            Call CommandSetup()

            ' CommandSetup must run before Retrieve, which uses mdbComSelCustomer and its
            ' parameter.
            Call Clear()

            If iCustomerNo <> ciNewCustomer Then
                muCustomerNo.iValue = iCustomerNo
                muCustomerNo.IsNull = False

                Call Retrieve(iCustomerNo)

            Else
                muCustomerNo.IsNull = True

            End If


        Catch ex As Exception
            ' Any failure, including a failed Retrieve, surfaces as one setup exception with the
            ' cause as InnerException.
            Throw New Exception(csEClassSetup, ex)

        End Try

    End Sub
#End Region

#Region "Load Data into a DataSet"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Return a new CustomerDetails structure loaded with the data from the supplied row.
    ''' </summary>
    ''' <param name="iCustomerNo">The no of the customer.</param>
    ''' <param name="dsCustomerRow">A data row from a aCustomer Typed DataSet.</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Shared Function PopulateCustomerDetails(ByVal iCustomerNo As Integer, ByVal dsCustomerRow As aCustomer.aCustomerRow) As CustomerDetails
        ' The id is taken from the argument because mdbComSelCustomer does not select CustomerID.
        ' A null column leaves its field as Nothing.
        Dim uCustomer As New CustomerDetails

        ' get the main columns
        uCustomer.uCustomerID.iValue = iCustomerNo
        GetValue(uCustomer.sAddress, dsCustomerRow, "Address")
        GetValue(uCustomer.sContactEmail, dsCustomerRow, "ContactEmail")
        GetValue(uCustomer.sContactName, dsCustomerRow, "ContactName")
        GetValue(uCustomer.sContactTelNo, dsCustomerRow, "ContactTelNo")
        GetValue(uCustomer.sContactMobNo, dsCustomerRow, "ContactMobNo")
        GetValue(uCustomer.sContactFaxNo, dsCustomerRow, "ContactFaxNo")
        GetValue(uCustomer.sCustomerName, dsCustomerRow, "CustomerName")
        GetValue(uCustomer.sPostCode, dsCustomerRow, "PostCode")

        Return uCustomer

    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieve a Customer's details into the CustomerDetail structure.
    ''' </summary>
    ''' <param name="iCustomerNo"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function Retrieve(ByVal iCustomerNo As Integer) As Boolean

        ' defines and create database components
        Dim adbAdapter As New OleDbDataAdapter
        Dim dbRow As aCustomer.aCustomerRow

        ' setup the data adapter table mappings
        Call Me.AdapterMapping(adbAdapter)

        ' Retrieve opens and closes the shared connection itself, so it must not be called while
        ' OleDBConnect is already open.
        Retrieve = False
        Try
            ' open the database
            OleDBConnect.Open()
            ' instantiate data set
            mdsCustomer = New aCustomer

            ' load data from aCustomer table into the CustomerDetails strcuture
            mdbComSelCustomer.Connection = OleDBConnect
            adbAdapter.SelectCommand = mdbComSelCustomer
            ' Constraints stay off during Fill. They are switched back on in Finally, and at that
            ' point ADO.NET throws if the loaded rows break them.
            mdsCustomer.EnforceConstraints = False

            ' set the WHERE clause parameter
            adbAdapter.SelectCommand.Parameters(0).Value = iCustomerNo

            adbAdapter.Fill(mdsCustomer)

            ' populate the structure
            For Each dbRow In mdsCustomer.br.Rows
                ' Only one row is expected for a key. If there are several, the last one wins. If
                ' there are none, CustomerDetail keeps its previous contents while the method
                ' still returns True and marks the record Existing.
                muCustomer = PopulateCustomerDetails(iCustomerNo, dbRow)

            Next

            Retrieve = True
            Changed = False
            RecordState = RecordStatus.Existing

            muCustomerNo.iValue = iCustomerNo
            muCustomerNo.IsNull = False

        Catch ex As Exception
            ' some other error
            OleDBConnect.Close()
            ' The prefix tags the failure's origin in Source before the same exception object is
            ' rethrown.
            ex.Source = "clsInfoCustomer:GetCustomer:Details:" & ex.Source
            Throw ex

        Finally
            ' close the database
            If mdsCustomer IsNot Nothing Then mdsCustomer.EnforceConstraints = True
            OleDBConnect.Close()

        End Try

    End Function
#End Region

#Region "Save a Customer to the Database"


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Save a customer record.
    ''' </summary>
    ''' <param name="puCustomer">The customer object to be saved</param>
    ''' <returns>A Bool. True if the record saved correctly, false otherwise</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Function Save(ByRef puCustomer As CustomerDetails) As Boolean

        ' defines and creates database components
        Dim dbTrans As OleDbTransaction = Nothing
        ' For a new customer, the key comes from a placeholder row that is inserted inside this
        ' same transaction. A rollback therefore removes the placeholder too.
        Dim uDBCustomerNo As DBinteger
        ' It returns False without touching the database when nothing changed, when RecordState is
        ' None, or when the name is empty. Len(Nothing) is 0.
        Save = False

        ' check that the record has changed 
        CustomerDetail = puCustomer
        If Changed Then
            If RecordState = RecordStatus.None Then
                Exit Function
            End If
            If Len(muCustomer.sCustomerName) <= 0 Then
                Exit Function
            End If

            Try
                ' open the database
                OleDBConnect.Open()

                ' begin transaction
                dbTrans = OleDBConnect.BeginTransaction()

                ' New records are created as insert-then-update. GetNextCustomerNo inserts a stub
                ' row, and the UPDATE below fills in every field.
                If RecordState = RecordStatus.NewItem Then
                    uDBCustomerNo = GetNextCustomerNo(OleDBConnect, dbTrans)
                Else
                    uDBCustomerNo = CustomerNo
                End If

                ' update the Customer table
                mdbComUpdCustomer.Connection = OleDBConnect
                mdbComUpdCustomer.Transaction = dbTrans

                ' set the command parameters
                AddParameter(mdbComUpdCustomer, 0, muCustomer.sAddress)
                AddParameter(mdbComUpdCustomer, 1, muCustomer.sContactEmail)
                AddParameter(mdbComUpdCustomer, 2, muCustomer.sContactMobNo)
                AddParameter(mdbComUpdCustomer, 3, muCustomer.sContactName)
                AddParameter(mdbComUpdCustomer, 4, muCustomer.sContactTelNo)
                AddParameter(mdbComUpdCustomer, 5, muCustomer.sCustomerName)
                AddParameter(mdbComUpdCustomer, 6, muCustomer.sPostCode)
                AddParameter(mdbComUpdCustomer, 7, muCustomer.sContactFaxNo)
                AddParameter(mdbComUpdCustomer, 8, uDBCustomerNo)

                ' Success means at least one row was updated. Only then do the key and state
                ' change. The commit below runs either way.
                If mdbComUpdCustomer.ExecuteNonQuery > 0 Then
                    ' no error so changed is false
                    muCustomerNo = uDBCustomerNo
                    muCustomer.uCustomerID = uDBCustomerNo
                    puCustomer = muCustomer
                    Changed = False
                    RecordState = RecordStatus.Existing
                    Save = True

                End If

                ' execute the transaction
                dbTrans.Commit()

            Catch exError As Exception
                Try
                    ' roll back the transaction
                    If dbTrans IsNot Nothing Then dbTrans.Rollback()
                    ' display all OleDbErrors that were generated
                    ' set error message
                    If DbErrors(exError) Then
                        ' When DbErrors recognises the exception, the message combines the save
                        ' failure, a database error line and the ErrorMessage text formatted with
                        ' the table name.
                        Throw New ApplicationException(
                                mresStrings.GetString(csEFailedSaveCustomer) & vbCrLf &
                                mresStrings.GetString("eDBError") & vbCrLf &
                                String.Format(mresStrings.GetString(ErrorMessage), csTableName), exError)
                    Else
                        Throw New ApplicationException(csEFailedSaveCustomer, exError)
                    End If
                Catch exError2 As OleDbException
                    If dbTrans.Connection IsNot Nothing Then
                        Throw New Exception("eDBError", exError2)
                    End If
                    Throw New ApplicationException(csEFailedSaveCustomer, exError)
                End Try

            Finally
                OleDBConnect.Close()

            End Try

        End If
    End Function

#End Region

#Region "Search the Database"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Search the database for a subset of records that match the filter criteria
    ''' </summary>
    ''' <param name="dataSet">A Empty DataSet To Be Filled With The Query Results.</param>
    ''' <param name="sFilter">The part of the customer name to be retrieved. 
    ''' If there is no filter, a list of all customers is retrieved.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Search(ByVal dataSet As aCustomer, Optional ByVal sFilter As String = Nothing) As Integer

        Dim adbAdapter As New OleDbDataAdapter

        Dim adbComSelect As New OleDbCommand
        Dim sSQL As String
        Try
            adbComSelect.Connection = OleDBConnect
            adbAdapter.SelectCommand = adbComSelect
            ' setup the mappings
            Call AdapterMapping(adbAdapter)
            ' define the data selection command

            adbAdapter.SelectCommand.Parameters.Clear()

            ' {0} is replaced with either a WHERE clause or nothing. Rows are always ordered by
            ' CustomerName, which also sorts LoadCustomerList.
            sSQL = "SELECT CustomerID, Address, ContactEmail, ContactFaxNo, ContactMobNo, ContactName, ContactTelNo, CustomerName, PostCode FROM aCustomer{0} order by CustomerName"

            If Len(sFilter) > 0 Then
                ' Both sides are lower-cased, so the match ignores case. A filter of "Ab" becomes
                ' the parameter "%ab%", which matches any name that contains "ab".
                adbAdapter.SelectCommand.CommandText = String.Format(sSQL, " where lcase(CustomerName) like ?")
                ' The filter is passed as a parameter and never pasted into the SQL text.
                adbAdapter.SelectCommand.Parameters.Add(New OleDbParameter("CustomerName", OleDbType.VarWChar, 50, ParameterDirection.Input, True, 0, 0, "CustomerName", DataRowVersion.Original, "%" & LCase(sFilter) & "%"))
            Else
                ' Nothing or "" as the filter gives every customer: {0} becomes an empty string
                ' (Nothing alone would be taken as a null argument array, which String.Format refuses).
                adbAdapter.SelectCommand.CommandText = String.Format(sSQL, "")
            End If
            ' check the connection
            adbAdapter.SelectCommand.Connection.Open()
            ' execute the query
            dataSet.EnforceConstraints = False
            ' Returns the number of rows added to dataSet. Rows already in dataSet are kept.
            Search = adbAdapter.Fill(dataSet, csTableName)

        Catch exError As Exception
            Throw exError

        Finally
            dataSet.EnforceConstraints = True
            adbAdapter.SelectCommand.Connection.Close()

        End Try

    End Function

#End Region

#Region "Delete a customer in the database"

    ''' <exception cref="System.ApplicationException">Thrown by Me</exception>
    Public Function Delete(ByVal dataSet As aCustomer) As Integer

        ' defines and creates database components
        Dim dbTrans As OleDbTransaction = Nothing
        ' Only rows the caller has marked Deleted in dataSet are processed. Other pending changes
        ' are ignored.
        Dim adbAdapter As New OleDbDataAdapter
        Dim dsChanges As New aCustomer
        Dim dbRow As DataRow
        Dim sCustomerRowIDs() As String = Nothing

        ' The tractor class is used only to remove rows linked to the customers being deleted.
        Dim netTractor As New clsInfoTractor(DBLocation, -1)

        Try
            ' setup the delete command
            mdbComDelCustomer.Connection = OleDBConnect

            adbAdapter.DeleteCommand = mdbComDelCustomer

            ' setup the mappings
            Call AdapterMapping(adbAdapter)

            ' create a data set with the deleted rows from the original data set
            dsChanges = CType(dataSet.GetChanges(DataRowState.Deleted), aCustomer)

            ' With no deleted rows, nothing is opened and the result stays 0.
            If dsChanges IsNot Nothing Then
                Open()

                ' begin transaction
                dbTrans = OleDBConnect.BeginTransaction()

                ' set the command parameters
                mdbComDelCustomer.Connection = OleDBConnect
                mdbComDelCustomer.Transaction = dbTrans

                ' Cascading Deletes
                ' Get an array of All Customer Numbers to be deleted
                For Each dbRow In dsChanges.br.Select(Nothing, Nothing, DataViewRowState.Deleted)
                    If IsNothing(sCustomerRowIDs) Then
                        ' The array grows by one slot per deleted row. Each slot holds the
                        ' CustomerID as a string, which is the form DeleteSet receives.
                        ReDim sCustomerRowIDs(0)
                    Else
                        ReDim Preserve sCustomerRowIDs(UBound(sCustomerRowIDs) + 1)
                    End If
                    sCustomerRowIDs(UBound(sCustomerRowIDs)) = CType(dbRow("CustomerID", DataRowVersion.Original), String)

                Next
                ' Delete the child records from Related Tables
                If Not IsNothing(sCustomerRowIDs) Then
                    ' Linked tractor rows are deleted first, on the same connection and
                    ' transaction. If either step fails, both roll back.
                    netTractor.DeleteSet(OleDBConnect, dbTrans, sCustomerRowIDs)
                End If


                ' update the database - delete main table rows
                Delete = adbAdapter.Update(dsChanges)

                ' merge with the original data set
                dataSet.Merge(dsChanges)

                ' accept the changes
                dataSet.AcceptChanges()

                ' commit the changes
                dbTrans.Commit()
                ' to prevent the catch block rolling back the transaction
                dbTrans = Nothing

            End If


        Catch ex As Exception
            Try
                ' roll back the transaction
                If dbTrans IsNot Nothing Then dbTrans.Rollback()
                ' display all OleDbErrors that were generated
                If DbErrors(ex) Then
                    Throw New ApplicationException(
                        mresStrings.GetString(csEFailedDelCustomer) & vbCrLf &
                        mresStrings.GetString("eDBError") & vbCrLf &
                        String.Format(mresStrings.GetString(ErrorMessage), csTableName), ex)
                Else
                    Throw New ApplicationException(csEFailedDelCustomer, ex)
                End If
            Catch exError2 As OleDbException
                If dbTrans.Connection IsNot Nothing Then
                    Throw New Exception("eDBError", exError2)
                End If
                Throw New ApplicationException(csEFailedDelCustomer, ex)
            End Try

        Finally
            Close()

        End Try

    End Function

#End Region

#Region "Get a count of Customers"

    ''' <summary>
    ''' Total number of customer rows, counted by the base class overload through the prepared count
    ''' query.
    ''' </summary>
    Public Overloads Function Count() As Integer
        Return Count(mdbComSelCountCustomer)
    End Function

#End Region

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Return the next customer number to be used as the key
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Function GetNextCustomerNo(ByRef pcnConnection As OleDbConnection, ByRef pdbTrans As OleDbTransaction) As DBinteger

        ' The process id serves as a temporary CustomerName for the stub row. The SELECT then
        ' finds the stub by that name. max() picks the newest if several stubs share the id.
        Dim oReader As OleDbDataReader = Nothing
        Dim pProcess As Process = Process.GetCurrentProcess()
        ' The result stays null if the query returns no row.
        GetNextCustomerNo.IsNull = True

        Try
            mdbComInsCustomer.Connection = pcnConnection
            mdbComInsCustomer.Transaction = pdbTrans

            ' The stub must be inserted on the caller's connection and transaction, or the
            ' following SELECT will not see it before commit.
            mdbComInsCustomer.Parameters(0).Value = pProcess.Id
            mdbComInsCustomer.ExecuteNonQuery()


        Catch ex As OleDbException
            Throw New Exception(csEFailedInsertCustomer, ex)

        Catch e As Exception
            Throw New Exception(csEFailedInsertCustomer, e)
        End Try

        Try
            mdbComSelCustomerNo.Connection = pcnConnection
            mdbComSelCustomerNo.Transaction = pdbTrans

            mdbComSelCustomerNo.Parameters(0).Value = pProcess.Id
            oReader = mdbComSelCustomerNo.ExecuteReader


            ' read the From the database
            While oReader.Read
                ' The aggregate returns a single row, so the loop reads one value.
                GetReaderValue(GetNextCustomerNo, oReader, 0)
            End While

        Catch ex As OleDbException
            Throw New Exception(csEGetCustomerNo, ex)
        Catch e As Exception
            Throw New Exception(csEGetCustomerNo, e)
        Finally
            If oReader IsNot Nothing Then oReader.Close()
        End Try
    End Function


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Load the Customer Details into the combo given the key.
    ''' </summary>
    ''' <param name="pcboCustomer">The ComboBox to be Loaded.</param>
    ''' <param name="iKey">The Customer No of the Initial Key.</param>
    ''' <param name="sFilter">A Filter To Be Applied.</param>
    ''' <returns>The Index Of The Record Selected</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Function LoadCustomerList(ByRef pcboCustomer As ComboBox, Optional ByVal iKey As Integer = ciNewCustomer, Optional ByVal sFilter As String = Nothing) As Integer
        Dim iCurrent As Integer
        Dim iIndex As Integer
        Dim uCustomer As CustomerDetails
        Dim dsCustomer As New aCustomer

        ' It returns -1 when no listed customer has the key iKey, including the default
        ' ciNewCustomer.
        iCurrent = -1
        iIndex = -1

        Call Search(dsCustomer, sFilter)

        ' The list is rebuilt from scratch each time. Item indexes match the Search order by name.
        pcboCustomer.Items.Clear()
        For Each dbCustomer As aCustomer.aCustomerRow In dsCustomer.br.Rows
            uCustomer = New CustomerDetails

            ' get the main columns
            GetValue(uCustomer.uCustomerID, dbCustomer, "CustomerID")
            GetValue(uCustomer.sAddress, dbCustomer, "Address")
            GetValue(uCustomer.sContactEmail, dbCustomer, "ContactEmail")
            GetValue(uCustomer.sContactName, dbCustomer, "ContactName")
            GetValue(uCustomer.sContactTelNo, dbCustomer, "ContactTelNo")
            GetValue(uCustomer.sContactMobNo, dbCustomer, "ContactMobNo")
            GetValue(uCustomer.sContactFaxNo, dbCustomer, "ContactFaxNo")
            GetValue(uCustomer.sCustomerName, dbCustomer, "CustomerName")
            GetValue(uCustomer.sPostCode, dbCustomer, "PostCode")

            ' add to the combo box
            iIndex = pcboCustomer.Items.Add(uCustomer)

            ' With duplicate keys, the last matching index is returned.
            If uCustomer.uCustomerID.iValue = iKey Then
                ' this is the new record which should be selected
                iCurrent = iIndex
            End If

        Next

        Return iCurrent

    End Function

#Region "Set up the Database Components"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Instantiate the Command Objects
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub CommandSetup()

        ' define command objects
        Try
            mdbComInsCustomer = New OleDbCommand
            mdbComSelCustomer = New OleDbCommand
            mdbComUpdCustomer = New OleDbCommand
            mdbComDelCustomer = New OleDbCommand
            mdbComSelCustomerNo = New OleDbCommand
            mdbComSelCountCustomer = New OleDbCommand

        Catch e As Exception
            ' set error message MC041
            Throw New Exception(csEComSetupNew, e)
        End Try


        ' set up the standard queries to communicate with the database
        Try
            ' CustomerID is not selected here. Retrieve supplies the key from its argument.
            mdbComSelCustomer.CommandText = "SELECT Address, ContactEmail, ContactMobNo, ContactFaxNo, ContactName, ContactTelNo, CustomerName, PostCode FROM aCustomer WHERE (CustomerID = ?)"
            mdbComSelCustomer.Parameters.Add(New OleDbParameter("CustomerID", OleDbType.[Integer], 0, ParameterDirection.Input, False, 0, 0, "CustomerID", DataRowVersion.Original, Nothing))

            ' SQL statement to update a Customer record in the database
            mdbComUpdCustomer.CommandText = "UPDATE aCustomer SET Address = ?, ContactEmail = ?, ContactMobNo = ?, ContactName = ?, ContactTelNo = ?, CustomerName = ?, PostCode = ?, ContactFaxNo = ?, LastUpdated = now() WHERE (CustomerID = ?)"
            mdbComUpdCustomer.Parameters.Add(New OleDbParameter("Address", OleDbType.VarWChar, 255, "Address"))
            mdbComUpdCustomer.Parameters.Add(New OleDbParameter("ContactEmail", OleDbType.VarWChar, 80, "ContactEmail"))
            mdbComUpdCustomer.Parameters.Add(New OleDbParameter("ContactMobNo", OleDbType.VarWChar, 20, "ContactMobNo"))
            mdbComUpdCustomer.Parameters.Add(New OleDbParameter("ContactName", OleDbType.VarWChar, 50, "ContactName"))
            mdbComUpdCustomer.Parameters.Add(New OleDbParameter("ContactTelNo", OleDbType.VarWChar, 20, "ContactTelNo"))
            mdbComUpdCustomer.Parameters.Add(New OleDbParameter("CustomerName", OleDbType.VarWChar, 50, "CustomerName"))
            mdbComUpdCustomer.Parameters.Add(New OleDbParameter("PostCode", OleDbType.VarWChar, 8, "PostCode"))
            mdbComUpdCustomer.Parameters.Add(New OleDbParameter("ContactFaxNo", OleDbType.VarWChar, 20, "ContactFaxNo"))
            ' The key parameter comes last to match the final ? in the WHERE clause.
            mdbComUpdCustomer.Parameters.Add(New OleDbParameter("Original_CustomerID", OleDbType.[Integer], 0, ParameterDirection.Input, False, 0, 0, "CustomerID", DataRowVersion.Original, Nothing))

            ' Insert a new customer
            mdbComInsCustomer.CommandText = "insert into aCustomer (CustomerName) values (?)"
            mdbComInsCustomer.Parameters.Add(New OleDbParameter("CustomerName", OleDbType.VarWChar, 50, "CustomerName"))

            ' Get the most recently inserted customer number.
            mdbComSelCustomerNo.CommandText = "select max(CustomerID) from aCustomer where CustomerName = ?"
            mdbComSelCustomerNo.Parameters.Add(New OleDbParameter("CustomerName", OleDbType.VarWChar, 50, "CustomerName"))

            ' Delete a Customer record
            mdbComDelCustomer.CommandText = "DELETE FROM aCustomer WHERE (CustomerID = ?)"
            mdbComDelCustomer.Parameters.Add(New OleDbParameter("Original_CustomerID", OleDbType.[Integer], 0, ParameterDirection.Input, False, 0, 0, "CustomerID", DataRowVersion.Original, Nothing))

            ' This command has no parameters and counts every customer row.
            mdbComSelCountCustomer.CommandText = "SELECT count(CustomerID) FROM aCustomer"

        Catch e As Exception
            ' set error message 
            Throw New Exception(csEComSetupProperty, e)
        End Try

    End Sub

#End Region

#Region "Table Mappings"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Sets the Table Mapping for the Command Builder.
    ''' </summary>
    ''' <param name="dbAdapter">The Data Adapter.</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub AdapterMapping(ByRef dbAdapter As OleDbDataAdapter)
        ' Maps the adapter's default source table "Table" onto aCustomer so that Fill lands in the
        ' typed table. Callers pass a new adapter each time, so the mapping is added only once per
        ' adapter.
        Dim tmCust As New DataTableMapping("Table", csTableName)
        Dim cmColumn As DataColumnMapping

        With tmCust.ColumnMappings
            cmColumn = .Add("Address", "Address")
            cmColumn = .Add("ContactEmail", "ContactEmail")
            cmColumn = .Add("ContactMobNo", "ContactMobNo")
            cmColumn = .Add("ContactFaxNo", "ContactFaxNo")
            cmColumn = .Add("ContactName", "ContactName")
            cmColumn = .Add("ContactTelNo", "ContactTelNo")
            cmColumn = .Add("CustomerID", "CustomerID")
            cmColumn = .Add("CustomerName", "CustomerName")
            cmColumn = .Add("PostCode", "PostCode")
        End With

        dbAdapter.TableMappings.AddRange(New DataTableMapping() {tmCust})

    End Sub
#End Region

#Region "Binding to Data Grids"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Build a set of columns for a customer grid.
    ''' </summary>
    ''' <param name="fntDBGrid"></param>
    ''' <param name="pdgStyleList"></param>
    ''' <param name="grfx"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Shared Function GridColumns(ByVal fntDBGrid As Font, ByRef pdgStyleList As DataGridTableStyle, ByVal grfx As System.Drawing.Graphics) As Integer

        Dim stColumn As clsGrid.ColumnInfo
        Dim dsCustomer As New aCustomer
        Dim iWidth As Integer = 0

        ' Columns are taken from the typed table schema, so a column added to aCustomer appears
        ' here automatically at the default width of 75.
        For iIndex As Integer = 0 To dsCustomer.br.Columns.Count - 1
            stColumn.sName = dsCustomer.br.Columns(iIndex).ColumnName

            Select Case stColumn.sName
                Case "CustomerName"
                    stColumn.iWidth = 120
                Case "ContactName"
                    stColumn.iWidth = 120
                Case "ContactEmail"
                    stColumn.iWidth = 150
                Case "ContactTelNo"
                    stColumn.iWidth = 120
                Case "ContactFaxNo"
                    stColumn.iWidth = 120
                Case "ContactMobNo"
                    stColumn.iWidth = 120
                Case "Address"
                    stColumn.iWidth = 120
                Case Else
                    stColumn.iWidth = 75

            End Select

            ' The return value is the sum of the widths reported by clsGrid.AddColumns, for sizing
            ' the grid.
            iWidth += clsGrid.AddColumns(stColumn, fntDBGrid, pdgStyleList, grfx, True)

        Next

        Return iWidth

    End Function

    Public Shared Function DataViewGridFormat(ByRef grid As DataGridView, ByVal mode As OleDatabase.Mode) As Integer
        ' Header texts are resource keys of the form "i" + column name, for example
        ' "iCustomerName".
        Dim resString As New System.Resources.ResourceManager("DynaTest.Dyno", GetType(clsGrid).Module.Assembly)

        grid.AllowUserToAddRows = False

        For iCol As Integer = 0 To grid.ColumnCount - 1
            grid.Columns(iCol).HeaderText = resString.GetString("i" & grid.Columns(iCol).Name)
            grid.Columns(iCol).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            Select Case grid.Columns(iCol).Name
                Case "CustomerName"
                    grid.Columns(iCol).MinimumWidth = 120
                Case "ContactName"
                    grid.Columns(iCol).MinimumWidth = 120
                Case "ContactEmail"
                    grid.Columns(iCol).MinimumWidth = 150
                Case "ContactTelNo"
                    grid.Columns(iCol).MinimumWidth = 90
                Case "ContactFaxNo"
                    grid.Columns(iCol).MinimumWidth = 90
                Case "ContactMobNo"
                    grid.Columns(iCol).MinimumWidth = 90
                ' CustomerID, Address, PostCode and any other unlisted column are hidden in this
                ' view.
                Case Else
                    grid.Columns(iCol).Visible = False
            End Select
        Next

        ' Maintenance mode makes the grid read-only with full-row multi-selection. Other modes
        ' keep the settings above.
        If mode = OleDatabase.Mode.Maintanence Then
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            grid.ReadOnly = True
            grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            grid.MultiSelect = True
        End If
    End Function
#End Region

#Region "Load Data into Objects from DataRow Values"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Assign A String From The Data Row To The Given Variable.
    ''' </summary>
    ''' <param name="sVariable">The String That Will Contain The Value.</param>
    ''' <param name="dsRow">The Data Row Containing The Value.</param>
    ''' <param name="sColumn">The Name Of The Data Row Column.</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Shared Sub GetValue(ByRef sVariable As String, ByRef dsRow As aCustomer.aCustomerRow, ByVal sColumn As String)
        ' A null column leaves the variable unchanged, so callers should start from a fresh
        ' structure.
        If Not dsRow.IsNull(sColumn) Then
            sVariable = CType(dsRow.Item(sColumn), String)
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Assign an Integer From The Data Row To The Given Variable.
    ''' </summary>
    ''' <param name="iVariable">The Integer That Will Contain The Value.</param>
    ''' <param name="dsRow">The Data Row Containing The Value.</param>
    ''' <param name="sColumn">The Name Of The Data Row Column.</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Shared Sub GetValue(ByRef iVariable As Integer, ByRef dsRow As aCustomer.aCustomerRow, ByVal sColumn As String)
        If Not dsRow.IsNull(sColumn) Then
            iVariable = CType(dsRow.Item(sColumn), Integer)
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Assigns An DBInteger From The Data Row To The Given Variable.
    ''' </summary>
    ''' <param name="puVariable">The DBInteger That Will Contain The Value.</param>
    ''' <param name="dsRow">The Data Row Containing The Value.</param>
    ''' <param name="sColumn">The Name Of The Data Row Column.</param>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Private Shared Sub GetValue(ByRef puVariable As DBinteger, ByRef dsRow As aCustomer.aCustomerRow, ByVal sColumn As String)
        ' Unlike the plain String, Integer and Single overloads, this one records nulls by setting
        ' IsNull. A null column leaves iValue untouched.
        puVariable.IsNull = dsRow.IsNull(sColumn)
        If Not dsRow.IsNull(sColumn) Then
            puVariable.iValue = CType(dsRow.Item(sColumn), Integer)
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Assign A DBSingle From The Data Row To The Given Variable.
    ''' </summary>
    ''' <param name="puVariable">The DBSingle That Will Contain The Value.</param>
    ''' <param name="dsRow">The Data Row Containing The Value.</param>
    ''' <param name="sColumn">The Name Of The Data Row Column.</param>
    ''' <remarks></remarks>
    Private Shared Sub GetValue(ByRef puVariable As DBsingle, ByRef dsRow As aCustomer.aCustomerRow, ByVal sColumn As String)
        ' Like the DBinteger overload, nulls are kept in IsNull, and a null column leaves fValue
        ' untouched.
        puVariable.IsNull = dsRow.IsNull(sColumn)
        If Not dsRow.IsNull(sColumn) Then
            puVariable.fValue = CType(dsRow.Item(sColumn), Single)
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Assign A Single From The Data Row To The Given Variable.
    ''' </summary>
    ''' <param name="fVariable">The Single That Will Contain The Value.</param>
    ''' <param name="dsRow">The Data Row Containing The Value.</param>
    ''' <param name="sColumn">The Name Of The Data Row Column.</param>
    ''' <remarks></remarks>
    Private Shared Sub GetValue(ByRef fVariable As Single, ByRef dsRow As aCustomer.aCustomerRow, ByVal sColumn As String)
        If Not dsRow.IsNull(sColumn) Then
            fVariable = CType(dsRow.Item(sColumn), Single)
        End If
    End Sub


#End Region


End Class

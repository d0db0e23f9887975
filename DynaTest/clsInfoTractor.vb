' Reads and writes rows of the aCustomerTractor table, which ties a customer to a tractor with a
' registration, serial number and year, using the connection and change state the class shares
' with its OleDatabase base. The constructor builds reusable OleDb commands in CommandSetup and,
' when given a key, loads one record through Retrieve into the cached details structure and
' CustomerTractorNo. Save checks the caller's structure against that cache and writes it inside
' one transaction; for a new record it first gets a key from GetNextCustomerTractorNo. Search,
' Delete and DeleteSet work on datasets, connections or transactions the caller supplies. The
' shared grid helpers set up a DataGridView, swapping some columns for lookup combo boxes outside
' maintenance mode.
Option Strict On
Option Explicit On

''' <summary>
''' Changed, RecordState, OleDBConnect and the helpers AddParameter, DbErrors and BuildSql are not
''' declared in this class. Retrieve and Save read and set Changed and RecordState, so those two
''' values carry the dirty flag and record status from one call to the next.
''' </summary>
Public Class clsInfoTractor
    Inherits OleDatabase
    ' New customer.
    Public Const ciNewCustomerTractor As Integer = -1
    ''' <summary>
    ''' Holds one aCustomerTractor row. The DBinteger fields have an IsNull flag next to iValue, so
    ''' a null column is kept apart from zero. The two strings use Nothing for a missing value,
    ''' because GetValue leaves them untouched when the column is null.
    ''' </summary>
    Public Structure CustomerTractorDetails
        Public uCustomerID As DBinteger
        ''' <summary>
        ''' Retrieve and PopulateTractorDetails fill this from the key they are passed, not from the
        ''' row, because the select command does not return CustTractorID.
        ''' </summary>
        Public uCustTractorID As DBinteger
        Public sRegistration As String
        Public sSerialNo As String
        Public uTractorID As DBinteger
        Public uTractorYear As DBinteger
    End Structure
    ' Error codes.

    ' Thrown when a data save error is encountered.
    Public Const csEFailedSaveCustomerTractor As String = "eFailSaveCustomerTractor"
    ''' <summary>
    ''' Wraps failures of the placeholder insert that GetNextCustomerTractorNo runs to create a new
    ''' key.
    ''' </summary>
    Public Const csEFailedInsertCustomerTractor As String = "eFailInsertCustomerTractor"
    ''' <summary>
    ''' Wraps failures while reading back the key that the placeholder insert produced.
    ''' </summary>
    Public Const csEGetCustomerTractorNo As String = "eGetCustomerTractorNo"

    ' Table used in this class.
    Public Const csTableName As String = "aCustomerTractor"

    ' Delete statement for a set of customers.
    Private Const csDelSetCustomerTractorSql As String = "DELETE FROM aCustomerTractor WHERE CustomerID in ({0})"

    ' Resource manager.
    Dim mresStrings As New System.Resources.ResourceManager("DynaTest.Dyno", GetType(clsInfoTractor).Module.Assembly)

    ' CustomerTractor key.
    Dim muCustomerTractorNo As DBinteger
    ''' <summary>
    ''' Holds the values last retrieved or saved. Save compares the caller's structure with it to
    ''' decide whether a write is needed.
    ''' </summary>
    Dim muCustomerTractor As CustomerTractorDetails

    ''' <summary>
    ''' Retrieve replaces this with a new dataset on every call, so a reference taken earlier
    ''' through dsCustomerTractor still points at the earlier dataset.
    ''' </summary>
    Dim mdsCustomerTractor As aCustomerTractor

    ''' <summary>
    ''' These commands are created once in CommandSetup and reused. Each method attaches a
    ''' connection and, where needed, a transaction just before it executes one, because the methods
    ''' either open the shared connection themselves or are handed one.
    ''' </summary>
    Dim mdbComSelCustomerTractor As OleDb.OleDbCommand
    Dim mdbComSelCustomerTractorNo As OleDb.OleDbCommand
    Dim mdbComInsCustomerTractor As OleDb.OleDbCommand
    Dim mdbComUpdCustomerTractor As OleDb.OleDbCommand
    Dim mdbComDelCustomerTractor As OleDb.OleDbCommand
    Dim mdbComDelSetCustomerTractor As OleDb.OleDbCommand
    Dim mdbComSelCountCustTractor As OleDb.OleDbCommand

    ''' <summary>
    ''' Setting this replaces the baseline that Save compares against. If it is set to the caller's
    ''' edited values before Save, Save sees no difference and writes nothing.
    ''' </summary>
    Public Property CustomerTractorDetail() As CustomerTractorDetails
        Get
            Return (muCustomerTractor)
        End Get
        Set(ByVal Value As CustomerTractorDetails)
            muCustomerTractor = Value
        End Set
    End Property

    Public Property dsCustomerTractor() As aCustomerTractor
        Get
            Return (mdsCustomerTractor)
        End Get
        Set(ByVal Value As aCustomerTractor)
            mdsCustomerTractor = Value
        End Set
    End Property

    ''' <summary>
    ''' IsNull is True until a record exists. Retrieve and a successful Save set the key; the
    ''' constructor clears it for a new record.
    ''' </summary>
    Public ReadOnly Property CustomerTractorNo() As DBinteger
        Get
            Return (muCustomerTractorNo)
        End Get
    End Property

    ''' <summary>
    ''' The default of -1 (ciNewCustomerTractor) starts a new, unsaved record with a null key, and
    ''' any other value loads that record. CommandSetup must run before Retrieve, because Retrieve
    ''' executes mdbComSelCustomerTractor.
    ''' </summary>
    Public Sub New(ByVal sDBLocation As String, _
                   Optional ByVal iCustomerTractorNo As Integer = ciNewCustomerTractor)
        Call MyBase.New(sDBLocation)

        Try
            ' Initialise class variables.
            With muCustomerTractor
                ' Marking these fields null means a fresh structure fails Save's CustomerID and
                ' TractorID check, instead of passing zeros as valid IDs.
                .uCustomerID.IsNull = True
                .uCustTractorID.IsNull = True
                .uTractorID.IsNull = True
                .uTractorYear.IsNull = True
            End With

            ' Call clear routine.
            Call Clear()

            ' Call Command initialise.
            Call CommandSetup()

            ' Retrieve the customer details.
            If iCustomerTractorNo <> ciNewCustomerTractor Then
                ' The key is set before Retrieve, and Retrieve sets it again on success. If
                ' Retrieve throws, the Catch below wraps the error, so construction fails.
                muCustomerTractorNo.iValue = iCustomerTractorNo
                muCustomerTractorNo.IsNull = False
                Call Retrieve(iCustomerTractorNo)
            Else
                muCustomerTractorNo.IsNull = True
            End If

        Catch e As Exception
            ' Any failure in setup or retrieval surfaces as csEClassSetup, with the original
            ' exception kept as the inner exception.
            Throw New Exception(csEClassSetup, e)

        End Try
    End Sub
    ' Populate the structure using data from the row.
    Public Shared Function PopulateTractorDetails(ByVal iCustomerTractorNo As Integer, _
                                                  ByVal dsCustomerTractorRow As aCustomerTractor.aCustomerTractorRow) As CustomerTractorDetails
        ' Builds the structure from a row the caller already holds, using the same column mapping
        ' as Retrieve but without touching the database or this instance. A null CustomerID,
        ' TractorID or TractorYear column leaves that field with IsNull True, and a null string
        ' column leaves it Nothing.
        Dim muCustomerTractor As New CustomerTractorDetails

        ' Only iValue is set here, so the IsNull flag of uCustTractorID stays as the new structure
        ' has it.
        muCustomerTractor.uCustTractorID.iValue = iCustomerTractorNo
        GetValue(muCustomerTractor.uCustomerID, dsCustomerTractorRow, "CustomerID")
        GetValue(muCustomerTractor.sRegistration, dsCustomerTractorRow, "Registration")
        GetValue(muCustomerTractor.sSerialNo, dsCustomerTractorRow, "SerialNo")
        GetValue(muCustomerTractor.uTractorID, dsCustomerTractorRow, "TractorID")
        GetValue(muCustomerTractor.uTractorYear, dsCustomerTractorRow, "TractorYear")

        Return muCustomerTractor

    End Function
    ''' <summary>
    ''' Opens the shared connection, fills a new dataset through the table mapping, and copies the
    ''' row into muCustomerTractor. If several rows come back, the last one is kept. If none come
    ''' back, the cached structure keeps its earlier values, yet the method still returns True and
    ''' marks the record Existing.
    ''' </summary>
    Public Function Retrieve(ByVal iCustomerTractorNo As Integer) As Boolean
        ' Retrieves the customer tractor details for the passed customer.

        Dim dbAdapt As New OleDb.OleDbDataAdapter

        ' Initialise variables.
        Call AdapterMapping(dbAdapt)
        Retrieve = False

        ' Bit of a hack, but for the moment will initialise customer class every time.        
        Try
            Call OleDBConnect.Open()

            ' New dataset.
            mdsCustomerTractor = New aCustomerTractor

            mdbComSelCustomerTractor.Connection = OleDBConnect
            dbAdapt.SelectCommand = mdbComSelCustomerTractor

            ' The select returns only five columns. Constraints are switched off for the fill so
            ' the typed dataset does not reject it, and the Finally block switches them back on.
            mdsCustomerTractor.EnforceConstraints = False

            ' Run the command.
            dbAdapt.SelectCommand.Parameters(0).Value = iCustomerTractorNo
            ' Fill uses the "Table" mapping added by AdapterMapping to route the rows into the
            ' aCustomerTractor table.
            Call dbAdapt.Fill(mdsCustomerTractor)
            ' Populate the customer row.
            For Each dsCustomerTractorRow As aCustomerTractor.aCustomerTractorRow In mdsCustomerTractor.bs.Rows

                ' Initialise class variables.
                muCustomerTractor = New CustomerTractorDetails
                ' Same mapping as PopulateTractorDetails. A fresh structure per row means string
                ' columns that are null come out as Nothing, not as the previous row's values.
                muCustomerTractor.uCustTractorID.iValue = iCustomerTractorNo
                GetValue(muCustomerTractor.uCustomerID, dsCustomerTractorRow, "CustomerID")
                GetValue(muCustomerTractor.sRegistration, dsCustomerTractorRow, "Registration")
                GetValue(muCustomerTractor.sSerialNo, dsCustomerTractorRow, "SerialNo")
                GetValue(muCustomerTractor.uTractorID, dsCustomerTractorRow, "TractorID")
                GetValue(muCustomerTractor.uTractorYear, dsCustomerTractorRow, "TractorYear")

            Next dsCustomerTractorRow

            Retrieve = True
            ' Clearing Changed means a later Save writes nothing until the caller sets Changed
            ' again.
            Changed = False
            RecordState = RecordStatus.Existing
            muCustomerTractorNo.iValue = iCustomerTractorNo
            muCustomerTractorNo.IsNull = False
        Catch e As Exception
            ' The connection is closed here and again in Finally. The Source prefix identifies
            ' where the error came from before it is rethrown.
            OleDBConnect.Close()
            e.Source = "clsInfoTractor:GetCustomerTractor:Details:" & e.Source
            Throw e

        Finally
            If mdsCustomerTractor IsNot Nothing Then mdsCustomerTractor.EnforceConstraints = True
            Call OleDBConnect.Close()
        End Try
    End Function
    Public Function Save(ByRef puCustomerTractor As CustomerTractorDetails) As Boolean
        ' Saves the customer details.

        Dim dbTrans As OleDb.OleDbTransaction = Nothing
        ' For a new record this takes the key from GetNextCustomerTractorNo; for an existing
        ' record it takes CustomerTractorNo.
        Dim uCustTractorNo As DBinteger

        ' Initialise variable.
        Save = False

        ' Save record if the changed flag is set.
        If Changed Then

            ' Test that the details have changed.
            If RecordState <> RecordStatus.None Then

                ' Validation clears Changed instead of throwing. A record with neither a
                ' registration nor a serial number, or with a null CustomerID or TractorID, is
                ' skipped and Save returns False. In VB a string compared with Nothing is compared
                ' with the empty string, so "" also counts as missing.
                Try
                    ' Test that reg/serial no not empty and the customer tractor is not empty.
                    If puCustomerTractor.sRegistration <> Nothing _
                    OrElse puCustomerTractor.sSerialNo <> Nothing Then
                        If (Not puCustomerTractor.uCustomerID.IsNull) AndAlso _
                           (Not puCustomerTractor.uTractorID.IsNull) Then

                            ' For existing records test if the record has actually changed.
                            If RecordState = RecordStatus.Existing Then
                                ' For an existing record, all five editable fields must match the
                                ' cache for the write to be skipped. For example, if Registration
                                ' changes from AB12 to AB13, Changed becomes True and the UPDATE
                                ' runs against CustomerTractorNo. uCustTractorID is not compared.
                                If puCustomerTractor.sRegistration = muCustomerTractor.sRegistration _
                                AndAlso puCustomerTractor.sSerialNo = muCustomerTractor.sSerialNo _
                                AndAlso puCustomerTractor.uTractorYear.Equals(muCustomerTractor.uTractorYear) _
                                AndAlso puCustomerTractor.uCustomerID.Equals(muCustomerTractor.uCustomerID) _
                                AndAlso puCustomerTractor.uTractorID.Equals(muCustomerTractor.uTractorID) Then
                                    Changed = False
                                Else
                                    Changed = True
                                End If
                            Else
                                ' New record.
                                Changed = True
                            End If
                        Else : Changed = False
                        End If
                    Else : Changed = False
                    End If

                    ' The placeholder insert for a new key and the UPDATE that fills it run in the
                    ' same transaction, so a rollback removes the placeholder row together with
                    ' the failed update.
                    If Changed Then

                        ' Connect to the database.
                        Call OleDBConnect.Open()

                        ' Begin the transaction.
                        dbTrans = OleDBConnect.BeginTransaction

                        ' Any RecordState other than NewItem that reaches this point reuses the
                        ' existing key.
                        If RecordState = RecordStatus.NewItem Then
                            ' New record, we need to get the next sequence number for ALL deployed units.
                            uCustTractorNo = GetNextCustomerTractorNo(OleDBConnect, dbTrans)
                        Else
                            uCustTractorNo = CustomerTractorNo
                        End If

                        ' Establish a sql command
                        mdbComUpdCustomerTractor.Connection = OleDBConnect
                        ' OleDb binds ? markers by position, so parameters 0 to 5 must follow the
                        ' order of the SET list, with the key last for the WHERE clause.
                        mdbComUpdCustomerTractor.Transaction = dbTrans

                        ' Define the aCustomerTractor table paramaters.

                        ' Add the Customer Tractor details,
                        AddParameter(mdbComUpdCustomerTractor, 0, puCustomerTractor.uCustomerID)
                        AddParameter(mdbComUpdCustomerTractor, 1, puCustomerTractor.sRegistration)
                        AddParameter(mdbComUpdCustomerTractor, 2, puCustomerTractor.sSerialNo)
                        AddParameter(mdbComUpdCustomerTractor, 3, puCustomerTractor.uTractorID)
                        AddParameter(mdbComUpdCustomerTractor, 4, puCustomerTractor.uTractorYear)
                        AddParameter(mdbComUpdCustomerTractor, 5, uCustTractorNo)

                        ' Execute the update statement.
                        If mdbComUpdCustomerTractor.ExecuteNonQuery > 0 Then
                            Me.CustomerTractorDetail = puCustomerTractor
                            ' This takes the whole DBinteger, including its IsNull flag, from the
                            ' value computed above.
                            muCustomerTractorNo = uCustTractorNo
                            Me.Changed = False
                            Me.RecordState = RecordStatus.Existing
                            Save = True
                        End If
                        ' Commit the transaction.
                        Call dbTrans.Commit()
                    End If

                Catch e As Exception
                    ' Rollback can itself raise an error, so it has its own Try.
                    Try
                        ' Rollback the data transaction.
                        If dbTrans IsNot Nothing Then Call dbTrans.Rollback()
                        ' When DbErrors classifies the error as a database error, the message is
                        ' built from localized resource strings that include the table name;
                        ' otherwise the plain error key is the message. These are
                        ' ApplicationExceptions, not OleDbExceptions, so they skip the inner Catch
                        ' and leave Save directly.
                        If DbErrors(e) Then
                            Throw New ApplicationException(mresStrings.GetString(csEFailedSaveCustomerTractor) & vbCrLf & mresStrings.GetString("eDBError") & vbCrLf & String.Format(mresStrings.GetString(ErrorMessage), csTableName), e)
                        Else
                            Throw New ApplicationException(csEFailedSaveCustomerTractor, e)
                        End If
                    Catch ed As OleDb.OleDbException
                        ' An OleDbException raised by the rollback itself is rethrown as eDBError
                        ' while the transaction still has a connection; otherwise the save's error is.
                        If dbTrans.Connection IsNot Nothing Then
                            Throw New Exception("eDBError", ed)
                        Else
                            Throw New ApplicationException(csEFailedSaveCustomerTractor, e)
                        End If

                    End Try
                Finally
                    ' Close the connection.
                    OleDBConnect.Close()
                End Try
            End If
        End If
    End Function
    ''' <summary>
    ''' Joins in customer name, make and model, optionally filters on registration, and fills the
    ''' caller's dataset. It returns the number of rows Fill reports. The dataset is not cleared
    ''' first, so Fill adds rows to what is already there, or refreshes rows by primary key where
    ''' the table has one.
    ''' </summary>
    Public Function Search(ByVal dataSet As aCustomerTractor, Optional ByVal sFilter As String = Nothing) As Integer
        Dim dbAdapt As New OleDb.OleDbDataAdapter
        Dim dbComSel As New OleDb.OleDbCommand
        Dim sSql As String
        ' An array with upper bound 0, so it has room for exactly the one registration filter.
        Dim dbFilters(0) As Filter

        Try

            dbComSel.Connection = OleDBConnect
            dbAdapt.SelectCommand = dbComSel
            AdapterMapping(dbAdapt)
            dbAdapt.SelectCommand.Parameters.Clear()

            ' Build the sql statement.
            sSql = "SELECT c.CustomerName, ct.CustTractorID, ct.CustomerID, ct.Registration, ct.SerialNo, " & _
                     "ct.TractorID, t.Make, t.Model, ct.TractorYear " & _
                     "FROM (aCustomerTractor ct left outer join aCustomer c on ct.CustomerID = c.CustomerID) " & _
                     "left outer join aTractor t on ct.TractorID = t.TractorID " & _
                     "order by ct.Registration, c.CustomerName, t.Make, t.Model"
            dbAdapt.SelectCommand.CommandText = sSql

            ' Add the filters.
            If Len(sFilter) > 0 Then
                ' Containing on ct.Registration matches registrations that include the text.
                ' BuildSql applies the filter to the command's text and parameters.
                dbFilters(0).eStyle = FilterStyle.Containing
                dbFilters(0).eType = OleDb.OleDbType.VarWChar
                dbFilters(0).sColumnName = "ct.Registration"
                dbFilters(0).sValue = sFilter

                BuildSql(dbAdapt.SelectCommand, dbFilters)
            End If

            ' Open the connection.
            dbAdapt.SelectCommand.Connection.Open()

            ' Run the query.
            dataSet.EnforceConstraints = False
            ' Rows go to the csTableName table. CustomerName, Make and Model have no column
            ' mapping, so under the adapter's default passthrough behaviour they are added by
            ' their source names.
            Search = dbAdapt.Fill(dataSet, csTableName)

        Catch e As Exception
            Throw e

        Finally
            ' Constraints are restored even when the query fails.
            dataSet.EnforceConstraints = True
            ' Close the connection.
            dbAdapt.SelectCommand.Connection.Close()

        End Try
    End Function
    ''' <summary>
    ''' Sends only the rows marked Deleted in the caller's dataset to the database, then merges the
    ''' result back. It returns the adapter's row count, or 0 when nothing was deleted.
    ''' </summary>
    Public Function Delete(ByVal dataSet As aCustomerTractor) As Integer
        Dim dbAdapt As New OleDb.OleDbDataAdapter
        Dim dsChanges As New aCustomerTractor

        Try
            'aCustomerTractor
            mdbComDelCustomerTractor.Connection = OleDBConnect
            ' The delete parameter reads CustTractorID from the Original row version. A deleted
            ' row has only that version.
            dbAdapt.DeleteCommand = mdbComDelCustomerTractor
            AdapterMapping(dbAdapt)

            ' GetChanges returns Nothing when no row is marked Deleted. In that case no connection
            ' is opened and Update is not called.
            dsChanges = CType(dataSet.GetChanges(DataRowState.Deleted), aCustomerTractor)

            If dsChanges Is Nothing = False Then
                ' Open the connection.
                Call Open()

                ' Call the update command
                Delete = dbAdapt.Update(dsChanges)
                dataSet.Merge(dsChanges)
                ' AcceptChanges covers the whole dataset, so any pending additions or edits in it
                ' are also marked unchanged without being written.
                dataSet.AcceptChanges()
            End If
        Catch e As Exception
            Throw e
        Finally
            ' Close the connection.
            Call Close()
        End Try

    End Function
    ''' <summary>
    ''' Deletes every tractor row for each customer in sKeyList. It runs on the caller's connection
    ''' and transaction and leaves opening, commit and rollback to the caller. It returns the number
    ''' of rows deleted.
    ''' </summary>
    Public Function DeleteSet(ByRef pcnConnection As OleDb.OleDbConnection, _
                              ByRef pdbTrans As OleDb.OleDbTransaction, _
                              ByVal sKeyList() As String) As Integer
        Dim sMarkers() As String
        Dim dbParam As OleDb.OleDbParameter

        Try
            ' Build one parameter per key.
            ReDim sMarkers(sKeyList.Length - 1)
            mdbComDelSetCustomerTractor.Parameters.Clear()
            ' One marker and one parameter are built per key. For keys {"12","15","20"} the text
            ' becomes "DELETE FROM aCustomerTractor WHERE CustomerID in (?,?,?)", with parameters
            ' CustomerID0 to CustomerID2.
            For i As Integer = 0 To sKeyList.Length - 1
                sMarkers(i) = "?"
                dbParam = New OleDb.OleDbParameter("CustomerID" & i, OleDb.OleDbType.Integer)
                ' The string keys are converted to integers when the command runs. A key that is
                ' not a number fails at that point and is wrapped below.
                dbParam.Value = sKeyList(i)
                mdbComDelSetCustomerTractor.Parameters.Add(dbParam)
            Next

            ' Run the statement
            mdbComDelSetCustomerTractor.Connection = pcnConnection
            mdbComDelSetCustomerTractor.Transaction = pdbTrans
            ' This replaces the CommandText set in CommandSetup on every call, filling {0} with
            ' the marker list, so key values travel as parameters rather than as SQL text.
            mdbComDelSetCustomerTractor.CommandText = String.Format(csDelSetCustomerTractorSql, String.Join(",", sMarkers))
            Return mdbComDelSetCustomerTractor.ExecuteNonQuery

        Catch e As Exception
            ' The error keys are the same as Save's, so a failure here reads as a failed customer
            ' tractor save.
            If DbErrors(e) Then
                Throw New ApplicationException(mresStrings.GetString(csEFailedSaveCustomerTractor) & vbCrLf & mresStrings.GetString("eDBError") & vbCrLf & String.Format(mresStrings.GetString(ErrorMessage), csTableName), e)
            Else
                Throw New ApplicationException(csEFailedSaveCustomerTractor, e)
            End If


        End Try
    End Function
    Public Overloads Function Count() As Integer

        ' Passes the count command to the Count overload that takes a command and returns its
        ' result.
        Count = Count(mdbComSelCountCustTractor)

    End Function
    ''' <summary>
    ''' Gets a new key by inserting a placeholder row whose CustomerID is the current process id,
    ''' then reading the highest CustTractorID among rows with that CustomerID. For example, with
    ''' process id 4120, the insert creates a row with CustomerID 4120, and if the database gives it
    ''' CustTractorID 57, then 57 is returned and Save's UPDATE later overwrites that row's
    ''' CustomerID. Both commands run in the caller's transaction.
    ''' </summary>
    Private Function GetNextCustomerTractorNo _
            (ByRef pcnConnection As OleDb.OleDbConnection, ByRef pdbTrans As OleDb.OleDbTransaction) As DBinteger

        Dim dbRead As OleDb.OleDbDataReader = Nothing
        Dim objProcess As Process = Process.GetCurrentProcess
        Dim uCustomerTractorNo As New DBinteger

        ' Insert a value into the Customer Tractor table with the current process id (this table may not be filled in until airbase starts up)
        ' and so may cotain identical values.
        uCustomerTractorNo.IsNull = True
        Try
            ' Run the command .
            mdbComInsCustomerTractor.Connection = pcnConnection
            mdbComInsCustomerTractor.Transaction = pdbTrans
            ' The process id goes into the CustomerID parameter, because that is the only column
            ' the insert command sets.
            mdbComInsCustomerTractor.Parameters(0).Value = objProcess.Id
            mdbComInsCustomerTractor.ExecuteNonQuery()

        Catch oe As OleDb.OleDbException
            Throw New Exception(csEFailedInsertCustomerTractor, oe)
        Catch e As Exception
            Throw New Exception(csEFailedInsertCustomerTractor, e)

        End Try

        ' Read the new value from the customer tractor table. Using the process ID to extract the record that corresponds with this action.
        Try
            ' Run the command .
            mdbComSelCustomerTractorNo.Connection = pcnConnection
            mdbComSelCustomerTractorNo.Transaction = pdbTrans
            mdbComSelCustomerTractorNo.Parameters(0).Value = objProcess.Id
            dbRead = mdbComSelCustomerTractorNo.ExecuteReader
            ' The max query yields a single row. If no value is read, the key keeps IsNull True.
            While dbRead.Read
                ' Get the CustomerTractorNo.
                GetReaderValue(uCustomerTractorNo, dbRead, 0)
            End While

        Catch oe As OleDb.OleDbException
            Throw New Exception(csEGetCustomerTractorNo, oe)
        Catch e As Exception
            Throw New Exception(csEGetCustomerTractorNo, e)

        Finally
            ' The reader must be closed before the caller runs its UPDATE, because an OleDb
            ' connection cannot execute another command while a reader is open on it.
            If dbRead IsNot Nothing Then dbRead.Close()

        End Try

        Return (uCustomerTractorNo)
    End Function
    ''' <summary>
    ''' Must run before any other data method. Creating the commands and setting their text are
    ''' wrapped with separate error keys (csEComSetupNew and csEComSetupProperty), so a failure
    ''' shows which phase broke.
    ''' </summary>
    Private Sub CommandSetup()
        ' Purpose : Initialises database commmands.

        ' Initialise commands.
        Try
            mdbComInsCustomerTractor = New OleDb.OleDbCommand
            mdbComSelCustomerTractor = New OleDb.OleDbCommand
            mdbComUpdCustomerTractor = New OleDb.OleDbCommand
            mdbComDelCustomerTractor = New OleDb.OleDbCommand
            mdbComDelSetCustomerTractor = New OleDb.OleDbCommand
            mdbComSelCustomerTractorNo = New OleDb.OleDbCommand
            mdbComSelCountCustTractor = New OleDb.OleDbCommand

        Catch e As Exception
            Throw New Exception(csEComSetupNew, e)

        End Try

        Try


            mdbComSelCustomerTractor.CommandText = "SELECT CustomerID, Registration, SerialNo, TractorID, " & _
                    "TractorYear FROM aCustomerTractor " & _
                         "WHERE (CustTractorID = ?)"
            ' The Original version and source column matter only when an adapter binds a row.
            ' Retrieve sets this parameter's value directly.
            mdbComSelCustomerTractor.Parameters.Add(New OleDb.OleDbParameter("CustTractorID", OleDb.OleDbType.Integer, 0, _
                         System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), _
                         "CustTractorID", System.Data.DataRowVersion.Original, Nothing))

            ' The database sets LastUpdated with now(). The six markers are filled positionally by
            ' Save.
            mdbComUpdCustomerTractor.CommandText = "UPDATE aCustomerTractor SET CustomerID = ?, " & _
                "Registration = ?, SerialNo = ?, TractorID = ?, LastUpdated = now(), " & _
                "TractorYear = ? WHERE (CustTractorID = ?)"
            mdbComUpdCustomerTractor.Parameters.Add(New OleDb.OleDbParameter("CustomerID", OleDb.OleDbType.Integer, 0, "CustomerID"))
            ' Registration is sized to 20 characters and SerialNo to 80.
            mdbComUpdCustomerTractor.Parameters.Add(New OleDb.OleDbParameter("Registration", OleDb.OleDbType.VarWChar, 20, "Registration"))
            mdbComUpdCustomerTractor.Parameters.Add(New OleDb.OleDbParameter("SerialNo", OleDb.OleDbType.VarWChar, 80, "SerialNo"))
            mdbComUpdCustomerTractor.Parameters.Add(New OleDb.OleDbParameter("TractorID", OleDb.OleDbType.Integer, 0, "TractorID"))
            mdbComUpdCustomerTractor.Parameters.Add(New OleDb.OleDbParameter("TractorYear", OleDb.OleDbType.Integer, 0, "TractorYear"))
            ' Bound to the CustTractorID column despite its name. Save supplies its value as
            ' parameter 5.
            mdbComUpdCustomerTractor.Parameters.Add(New OleDb.OleDbParameter("Original_CustomerTractorID", OleDb.OleDbType.Integer, 0, _
                                System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), _
                                "CustTractorID", System.Data.DataRowVersion.Original, Nothing))

            ' Only CustomerID is supplied; the new row's CustTractorID is whatever value the
            ' database assigns on insert, which GetNextCustomerTractorNo then reads back.
            mdbComInsCustomerTractor.CommandText = "insert into aCustomerTractor (CustomerID) values (?)"
            mdbComInsCustomerTractor.Parameters.Add(New OleDb.OleDbParameter("CustomerID", OleDb.OleDbType.Integer, 0, "CustomerID"))

            mdbComSelCustomerTractorNo.CommandText = "select max(CustTractorID) from aCustomerTractor where CustomerID = ?"
            mdbComSelCustomerTractorNo.Parameters.Add(New OleDb.OleDbParameter("CustomerID", OleDb.OleDbType.Integer, 0, "CustomerID"))

            ' Delete command for Customer tractor
            mdbComDelCustomerTractor.CommandText = "DELETE FROM aCustomerTractor WHERE (CustTractorID = ?)"
            mdbComDelCustomerTractor.Parameters.Add(New OleDb.OleDbParameter("Original_CustomerTractorID", OleDb.OleDbType.Integer, 0, _
                                                System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), _
                                                "CustTractorID", System.Data.DataRowVersion.Original, Nothing))
            ' DeleteSet replaces this text before every execution.
            mdbComDelSetCustomerTractor.CommandText = "DELETE FROM aCustomerTractor WHERE CustomerID in ({0})"

            mdbComSelCountCustTractor.CommandText = "SELECT count(CustTractorID) FROM aCustomerTractor"
        Catch e As Exception
            Throw New Exception(csEComSetupProperty, e)

        End Try

    End Sub
    ''' <summary>
    ''' Maps the adapter's default source table "Table" to aCustomerTractor, with each of the six
    ''' columns mapped to itself. Retrieve, Search and Delete each call this on a fresh adapter.
    ''' </summary>
    Private Sub AdapterMapping(ByRef dbAdapter As OleDb.OleDbDataAdapter)

        ' Purpose : Internal adapter mapping function.

        dbAdapter.TableMappings.AddRange( _
            New System.Data.Common.DataTableMapping() { _
                New System.Data.Common.DataTableMapping("Table", csTableName, New System.Data.Common.DataColumnMapping() { _
                    New System.Data.Common.DataColumnMapping("CustomerID", "CustomerID"), _
                    New System.Data.Common.DataColumnMapping("CustTractorID", "CustTractorID"), _
                    New System.Data.Common.DataColumnMapping("Registration", "Registration"), _
                    New System.Data.Common.DataColumnMapping("SerialNo", "SerialNo"), _
                    New System.Data.Common.DataColumnMapping("TractorID", "TractorID"), _
                    New System.Data.Common.DataColumnMapping("TractorYear", "TractorYear")})})

    End Sub

    ' Grid column format.
    Public Shared Sub GridColumns(ByRef pdsCustTractor As aCustomerTractor, _
                                  ByVal fntDBGrid As Font, _
                                  ByRef pdgStyleList As DataGridTableStyle, _
                                  ByVal grfx As Graphics)

        ' Adds five display columns in this order with the widths given. The dataset argument is
        ' not read.
        Call clsGrid.AddColumns("Registration", 70, fntDBGrid, pdgStyleList, grfx)
        Call clsGrid.AddColumns("SerialNo", 100, fntDBGrid, pdgStyleList, grfx)
        Call clsGrid.AddColumns("CustomerName", 120, fntDBGrid, pdgStyleList, grfx)
        Call clsGrid.AddColumns("Make", 120, fntDBGrid, pdgStyleList, grfx)
        Call clsGrid.AddColumns("TractorYear", 50, fntDBGrid, pdgStyleList, grfx)

    End Sub
    ''' <summary>
    ''' Shared styling for the three lookup columns: a 160-wide drop-down list, a 90-wide column,
    ''' and seven visible items.
    ''' </summary>
    Private Shared Function CreateComboBoxColumn() As DataGridViewComboBoxColumn
        Dim columnCombo As New DataGridViewComboBoxColumn()
        With columnCombo
            .DropDownWidth = 160
            .Width = 90
            .MaxDropDownItems = 7
            .FlatStyle = FlatStyle.Flat
        End With
        Return columnCombo
    End Function
    'Format the customer tractor grid.
    Public Shared Function DataViewGridFormat(ByRef grid As DataGridView, _
                                              ByVal mode As OleDatabase.Mode, _
                                              ByVal lDBLocation As String, _
                                              ByVal l_Editable As Boolean, _
                                              ByVal bEngineMode As Boolean) As Integer
        ' Purpose :To build up the heading list.
        Dim mresGrid As New System.Resources.ResourceManager("DynaTest.Dyno", GetType(clsGrid).Module.Assembly)
        ' Formats the grid in two passes and returns 0. The first pass sets each header, switches
        ' off auto-size and decides visibility: Registration is hidden in engine mode,
        ' CustomerName and Make are shown only in Maintanence mode, and any unlisted column is
        ' hidden. The second pass, outside maintenance mode, replaces CustomerID, Make and
        ' TractorID with combo boxes.
        Dim i As Integer

        grid.AllowUserToAddRows = False

        For i = 0 To grid.ColumnCount() - 1

            ' Set the column caption and width.
            grid.Columns(i).HeaderText = mresGrid.GetString("i" & grid.Columns(i).Name)
            grid.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            Select Case grid.Columns(i).Name
                Case "Registration"
                    If bEngineMode Then
                        grid.Columns(i).Visible = False
                    Else
                        grid.Columns(i).MinimumWidth = 70
                    End If
                Case "SerialNo"
                    grid.Columns(i).MinimumWidth = 100
                Case "CustomerName"
                    ' IIf returns Object, so CType is needed under Option Strict.
                    grid.Columns(i).Visible = CType(IIf(mode = OleDatabase.Mode.Maintanence, True, False), Boolean)
                Case "Make"
                    grid.Columns(i).Visible = CType(IIf(mode = OleDatabase.Mode.Maintanence, True, False), Boolean)
                    grid.Columns(i).MinimumWidth = 120
                Case "TractorYear"
                    grid.Columns(i).MinimumWidth = 50
                Case Else
                    grid.Columns(i).Visible = False
            End Select
        Next
        ' If the mode is not maintenance the customer, make and tractor columns
        ' are replaced by drop down lists.
        If mode <> OleDatabase.Mode.Maintanence Then
            ' Remove the hidden columns and replace with comboboxes.
            grid.Columns.Remove(grid.Columns.Item("CustomerID"))
            ' The grid must already hold CustomerID, Make and TractorID columns, as a grid bound
            ' to Search's result does.
            grid.Columns.Remove(grid.Columns.Item("Make"))
            grid.Columns.Remove(grid.Columns.Item("TractorID"))

            ' Add in a combo box column for the customer select.
            Dim comboBox As DataGridViewComboBoxColumn = clsInfoTractor.CreateComboBoxColumn()
            grid.Columns.Add(comboBox)
            ' Populate the box. Customer drop down list.
            Dim dsCustomer As New aCustomer
            ' Each lookup list is loaded into a fresh dataset from its own info class, which is
            ' created with -1 as the record number.
            Dim clsCustomer As New clsInfoCustomer(lDBLocation, -1)
            clsCustomer.Search(dsCustomer, Nothing)
            With comboBox
                .DataSource = dsCustomer.br
                .DisplayMember = "CustomerName"
                .ValueMember = "CustomerID"
                .Name = "EditCustomerID"
                ' DataPropertyName binds the combo box to the row's CustomerID, so choosing a
                ' customer name writes that customer's ID into the row.
                .DataPropertyName = "CustomerID"
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .HeaderText = mresGrid.GetString("iCustomerName")
                .MinimumWidth = 120
                .SortMode = DataGridViewColumnSortMode.Automatic
            End With
            ' Set the combobox to the correct name for the row context to be dropped on save.
            grid.Columns.Item("EditCustomerID").Name = "CustomerID"

            ' Do the same for the Make and Model
            ' Null make it will be selected on the model box.
            Dim clsMake As New clsInfoMake(lDBLocation, -1)
            Dim dsMake As New xManufacturer
            clsMake.LoadMake(dsMake, False)

            ' Manufacturersdrop down list.
            Dim comboBoxMake As DataGridViewComboBoxColumn = clsInfoTractor.CreateComboBoxColumn()
            grid.Columns.Add(comboBoxMake)
            With comboBoxMake
                .DataSource = dsMake.bv
                .DisplayMember = "Make"
                ' Make is both the displayed text and the stored value, and it is bound to the
                ' Make column from Search's join.
                .ValueMember = "Make"
                .Name = "Make"
                .DataPropertyName = "Make"
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .HeaderText = mresGrid.GetString("iMake")
                .MinimumWidth = 120
                .SortMode = DataGridViewColumnSortMode.Automatic
            End With

            ' Do the same for the Tractor Model.
            ' Null model it will be selected on the model box.
            Dim clsModel As New clsInfoTractorModel(lDBLocation, -1)
            Dim dsModel As New aTractor
            clsModel.Search(dsModel, Nothing)

            ' Model drop down list.
            Dim comboBoxMod As DataGridViewComboBoxColumn = clsInfoTractor.CreateComboBoxColumn()
            grid.Columns.Add(comboBoxMod)
            With comboBoxMod
                .DataSource = dsModel.bu
                .DisplayMember = "Model"
                ' Shows Model but stores TractorID, so picking a model sets the row's TractorID.
                .ValueMember = "TractorID"
                .Name = "TractorID"
                .DataPropertyName = "TractorID"
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .HeaderText = mresGrid.GetString("iModel")
                .MinimumWidth = 120
                .SortMode = DataGridViewColumnSortMode.Automatic
            End With
        End If

        ' If the mode is maintenance user cannot amend or delete.
        If mode = OleDatabase.Mode.Maintanence Then
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            grid.ReadOnly = True
            grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' ReadOnly is assigned again below from l_Editable and mode. In maintenance mode it
            ' stays True; in other modes editability follows l_Editable.
            grid.MultiSelect = True
        End If

        ' Are they allowed to update.
        grid.ReadOnly = Not l_Editable OrElse mode = OleDatabase.Mode.Maintanence

        DataViewGridFormat = 0


    End Function
    ' Overloads
    Private Shared Sub GetValue _
              (ByRef sVariable As String, ByRef dsRow As aCustomerTractor.aCustomerTractorRow, ByVal sColumn As String)
        ' A null column leaves the string untouched, so it keeps its earlier value, which is
        ' Nothing in a fresh structure.
        If dsRow.IsNull(sColumn) = False Then
            sVariable = CStr(dsRow.Item(sColumn))
        End If
    End Sub
    Private Shared Sub GetValue _
              (ByRef iVariable As Integer, ByRef dsRow As aCustomerTractor.aCustomerTractorRow, ByVal sColumn As String)
        ' As with strings, a null column leaves the integer unchanged.
        If dsRow.IsNull(sColumn) = False Then
            iVariable = CInt(dsRow.Item(sColumn))
        End If
    End Sub
    Private Shared Sub GetValue _
              (ByRef puVariable As DBinteger, ByRef dsRow As aCustomerTractor.aCustomerTractorRow, ByVal sColumn As String)
        ' Unlike the plain overloads, this sets IsNull on every call, so a null column marks the
        ' field null even if it held a value before.
        puVariable.IsNull = dsRow.IsNull(sColumn)
        If dsRow.IsNull(sColumn) = False Then
            puVariable.iValue = CInt(dsRow.Item(sColumn))
        End If
    End Sub
    ' Set DBsingle to the column's value, or null if the column is null.
    Private Shared Sub GetValue _
              (ByRef puVariable As DBsingle, ByRef dsRow As aCustomerTractor.aCustomerTractorRow, ByVal sColumn As String)
        puVariable.IsNull = dsRow.IsNull(sColumn)
        If dsRow.IsNull(sColumn) = False Then
            puVariable.fValue = CSng(dsRow.Item(sColumn))
        End If
    End Sub
    Private Shared Sub GetValue _
              (ByRef fVariable As Single, ByRef dsRow As aCustomerTractor.aCustomerTractorRow, ByVal sColumn As String)
        ' A null column leaves the Single unchanged.
        If dsRow.IsNull(sColumn) = False Then
            fVariable = CSng(dsRow.Item(sColumn))
        End If
    End Sub


End Class

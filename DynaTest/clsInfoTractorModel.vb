' Loads, saves, searches and deletes tractor model rows in the aTractor table through OLE DB, and
' formats the combo boxes and grids that show them. The constructor builds the fixed commands
' through CommandSetup. When given a tractor number, it loads that row via Retrieve into the
' TractorDetails member. Callers edit a copy of that record and pass it back to Save, which
' updates the known row or first reserves a new key inside the same transaction. Search, LoadMake
' and Delete work on typed datasets the caller supplies, opening and closing the inherited
' connection on each call. The shared helpers copy data rows into TractorDetails and set up grid
' columns, headers and widths.
Option Explicit On

Imports System.Data
Imports System.Data.OleDb

Public Class clsInfoTractorModel
    Inherits OleDatabase

    ''' <summary>
    ''' Sentinel for no tractor number: it is the constructor's default argument and the not-found
    ''' result of LoadModelList.
    ''' </summary>
    Public Const ciNewTractor As Integer = -1

    ''' <summary>
    ''' These are resource keys, not message text: Save looks csEFailedSaveTractor up in
    ''' mresStrings, while GetNextTractorNo passes its two keys unchanged as exception messages.
    ''' </summary>
    Public Const csEFailedSaveTractor As String = "eFailSaveTractor"
    Public Const csEFailedInsertTractor As String = "eFailInsertTractor"
    Public Const csEGetTractorNo As String = "eGetTractorNo"

    ''' <summary>
    ''' Target DataTable name used by AdapterMapping, and the value formatted into Save's
    ''' database-error message.
    ''' </summary>
    Public Const csTableName As String = "aTractor"

    ''' <summary>
    ''' Localised messages from the DynaTest.Dyno resources in this assembly; only Save's error path
    ''' reads it.
    ''' </summary>
    Private mresStrings As System.Resources.ResourceManager = New System.Resources.ResourceManager("DynaTest.Dyno", GetType(clsInfoTractorModel).Module.Assembly)

    ''' <summary>
    ''' Key of the loaded row. It is Null for a new record until Retrieve finds the row or Save
    ''' stores it, and Save reads it through TractorNo for existing records.
    ''' </summary>
    Private muTractorNo As DBinteger
    ''' <summary>
    ''' Current field values: filled by Retrieve, and replaced by the TractorDetail setter and by
    ''' Save with the caller's copy.
    ''' </summary>
    Private muTractor As TractorDetails

    ''' <summary>
    ''' Dataset behind the last Retrieve; every call replaces it with a fresh aTractor.
    ''' </summary>
    Private mdsTractor As aTractor

    ''' <summary>
    ''' Commands are created once in CommandSetup and reused; each method attaches the connection,
    ''' and in Save the transaction, just before running one.
    ''' </summary>
    Private mdbComSelTractor As OleDbCommand
    Private mdbComSelTractorNo As OleDbCommand
    Private mdbComSelMake As OleDbCommand
    ''' <summary>
    ''' CommandSetup replaces this instance, and CommandSetupSearch rebuilds its text and parameter
    ''' on every Search.
    ''' </summary>
    Private mdbComSearch As New OleDbCommand
    Private mdbComInsTractor As OleDbCommand
    Private mdbComUpdTractor As OleDbCommand
    Private mdbComDelTractor As OleDbCommand
    Private mdbComSelCountTractor As OleDbCommand

    ''' <summary>
    ''' One tractor row held as plain values; the DBinteger fields carry a null flag, so a missing
    ''' number can be told apart from zero.
    ''' </summary>
    Public Structure TractorDetails
        Dim uTractorID As DBinteger
        Dim sMake As String
        Dim sModel As String
        Dim uEngineRatedSpeed As DBinteger
        Dim uPTORatedSpeed As DBinteger
        Dim sEngineType As String
        Dim uEngineCylinders As DBinteger
        Dim uCubicCapacity As DBinteger
        Dim sNotes As String

        ''' <summary>
        ''' Returns the model name, which is what a ComboBox shows for each item LoadModelList adds;
        ''' it is Nothing when the Model column was null.
        ''' </summary>
        Public Overrides Function toString() As String
            toString = sModel
        End Function

    End Structure

    Public Property TractorDetail As TractorDetails
        Get
            TractorDetail = muTractor
        End Get

        Set(ByVal Value As TractorDetails)
            muTractor = Value
        End Set
    End Property


    Public Property dsTractorDetail As aTractor
        Get
            dsTractorDetail = mdsTractor
        End Get

        Set(ByVal Value As aTractor)
            mdsTractor = Value
        End Set
    End Property

    ReadOnly Property TractorNo As DBinteger
        Get
            TractorNo = muTractorNo
        End Get
    End Property

    ''' <summary>
    ''' The null flags are set before Clear and before the command setup. CommandSetup must run
    ''' before Retrieve, because Retrieve needs mdbComSelTractor. Passing ciNewTractor, the default,
    ''' leaves TractorNo Null. Any failure, including one inside Retrieve, is wrapped in a
    ''' csEClassSetup exception.
    ''' </summary>
    Public Sub New(ByVal sDBLocation As String, Optional ByVal iTractorNo As Integer = ciNewTractor)

        MyBase.New(sDBLocation)

        Try

            muTractor.uTractorID.IsNull = True
            muTractor.uEngineRatedSpeed.IsNull = True
            muTractor.uPTORatedSpeed.IsNull = True

            Clear()

            'setup the global commands
            Me.CommandSetup()

            'if a tractor number was supplied then populate the tractor's details
            If iTractorNo <> ciNewTractor Then
                ' The number is recorded before Retrieve, so TractorNo stays set even when no row
                ' matches.
                muTractorNo.iValue = iTractorNo
                muTractorNo.IsNull = False
                Retrieve(iTractorNo)
            Else
                muTractorNo.IsNull = True
            End If


        Catch Excep As Exception

            Throw New Exception(csEClassSetup, Excep)

        End Try

    End Sub

    ''' <summary>
    ''' Builds a fresh TractorDetails from one row, taking the ID from the argument rather than from
    ''' the row's TractorID column. A null text column leaves its field Nothing, and a null integer
    ''' column sets that field's IsNull flag.
    ''' </summary>
    Public Shared Function PopulateTractorModelDetails(ByVal iTractorNo As Integer, ByVal dsTractorRow As aTractor.aTractorRow) As TractorDetails
        'version of the populate with details of information about database values

        PopulateTractorModelDetails = New TractorDetails
        'populate the tractor details with what we have...
        PopulateTractorModelDetails.uTractorID.iValue = iTractorNo

        GetValue(PopulateTractorModelDetails.uEngineRatedSpeed, dsTractorRow, "EngineRatedSpeed")
        GetValue(PopulateTractorModelDetails.sMake, dsTractorRow, "Make")
        GetValue(PopulateTractorModelDetails.sModel, dsTractorRow, "Model")
        GetValue(PopulateTractorModelDetails.uPTORatedSpeed, dsTractorRow, "PTORatedSpeed")
        GetValue(PopulateTractorModelDetails.uCubicCapacity, dsTractorRow, "CubicCapacity")
        GetValue(PopulateTractorModelDetails.uEngineCylinders, dsTractorRow, "EngineCylinders")
        GetValue(PopulateTractorModelDetails.sEngineType, dsTractorRow, "EngineType")
        GetValue(PopulateTractorModelDetails.sNotes, dsTractorRow, "Notes")
    End Function

    ''' <summary>
    ''' Loads one tractor by key into dsTractorDetail and muTractor and returns True only when a row
    ''' is found; in that case Changed is cleared and the record is marked Existing. With no match
    ''' it returns False and leaves muTractor and the record state untouched. Errors close the
    ''' connection and are rethrown with their Source prefixed.
    ''' </summary>
    Public Function Retrieve(ByVal iTractorNo As Integer) As Boolean
        'Retrieve
        Dim dbAdapter As New OleDbDataAdapter
        Dim dsRow As aTractor.aTractorRow
        Dim iRows As Integer

        Retrieve = False

        Try

            Me.OleDBConnect.Open()

            dsTractorDetail = New aTractor

            AdapterMapping(dbAdapter)

            mdbComSelTractor.Connection = Me.OleDBConnect

            dbAdapter.SelectCommand = mdbComSelTractor

            ' Constraints are off during Fill so the loaded rows are not checked while loading;
            ' the Finally block turns them back on even if Fill throws.
            dsTractorDetail.EnforceConstraints = False

            ' The single parameter fills the ? in WHERE (TractorID = ?).
            dbAdapter.SelectCommand.Parameters(0).Value = iTractorNo
            iRows = dbAdapter.Fill(dsTractorDetail)

            'we expect only 0 or 1 row
            For Each dsRow In dsTractorDetail.bu.Rows
                ' A key lookup should return at most one row; if several came back, the last one's
                ' values would remain in muTractor.
                muTractor = PopulateTractorModelDetails(iTractorNo, dsRow)
                Retrieve = True
                Me.Changed = False
                ' iRows is the number of rows Fill added, so it is positive whenever this loop
                ' body runs.
                If iRows > 0 Then
                    Me.RecordState = RecordStatus.Existing
                    muTractorNo.iValue = iTractorNo
                    muTractorNo.IsNull = False
                End If
            Next


        Catch Excep As Exception

            Me.OleDBConnect.Close()
            Excep.Source = "clsInfoTractorModel:GetTractor:Details:" & Excep.Source
            Throw Excep

        Finally
            ' The check is needed because dsTractorDetail can still be Nothing if Open threw
            ' before any dataset was assigned.
            If dsTractorDetail IsNot Nothing Then dsTractorDetail.EnforceConstraints = True

            Me.OleDBConnect.Close()
        End Try
    End Function

    ''' <summary>
    ''' Writes puTractor to the database and returns True only when the UPDATE touched a row. Unless
    ''' Changed is set, RecordState is not None, and both Make and Model are non-empty (Len of
    ''' Nothing is 0), it does nothing and returns False. A new record first gets its key from
    ''' GetNextTractorNo; the placeholder insert and the update share one transaction, so a failure
    ''' rolls back both.
    ''' </summary>
    Public Function Save(ByRef puTractor As TractorDetails) As Boolean
        'Save to the database


        Dim dbTransaction As OleDbTransaction = Nothing

        Save = False

        ' muTractor takes the caller's values even when the guard below rejects the save.
        muTractor = puTractor
        'make sure we have made some change and the record is not a newly created record that no details have been entered against
        If Me.Changed = True AndAlso Me.RecordState <> RecordStatus.None _
             AndAlso Len(muTractor.sMake) > 0 AndAlso Len(muTractor.sModel) > 0 Then
            muTractor = puTractor
            Try

                Me.OleDBConnect.Open()
                dbTransaction = Me.OleDBConnect.BeginTransaction()

                Dim i As DBinteger
                If Me.RecordState = RecordStatus.NewItem Then
                    ' Inserts a placeholder row and returns its key, inside the same transaction
                    ' as the update that follows.
                    i = GetNextTractorNo(Me.OleDBConnect, dbTransaction)
                Else
                    i = Me.TractorNo
                End If

                With mdbComUpdTractor
                    .Connection = Me.OleDBConnect
                    .Transaction = dbTransaction
                    ' Indices 0 to 8 follow the order of the ? placeholders in the UPDATE text
                    ' built in CommandSetup. OLE DB binds parameters by position, not by name, so
                    ' reordering either side would write values into the wrong columns.
                    AddParameter(mdbComUpdTractor, 0, muTractor.uEngineRatedSpeed)
                    AddParameter(mdbComUpdTractor, 1, muTractor.sMake)
                    AddParameter(mdbComUpdTractor, 2, muTractor.sModel)
                    AddParameter(mdbComUpdTractor, 3, muTractor.uPTORatedSpeed)
                    AddParameter(mdbComUpdTractor, 4, muTractor.sEngineType)
                    AddParameter(mdbComUpdTractor, 5, muTractor.sNotes)
                    AddParameter(mdbComUpdTractor, 6, muTractor.uCubicCapacity)
                    AddParameter(mdbComUpdTractor, 7, muTractor.uEngineCylinders)

                    ' The key comes last, filling WHERE (TractorID = ?).
                    AddParameter(mdbComUpdTractor, 8, i)

                    ' If no rows are affected, Save stays False, Changed stays set and the state
                    ' is unchanged, but the transaction below is still committed.
                    If .ExecuteNonQuery > 0 Then
                        'update underlying member variables which will update public properties
                        muTractorNo = i
                        Me.Changed = False
                        Me.RecordState = RecordStatus.Existing
                        Save = True
                    End If

                End With

                dbTransaction.Commit()

            Catch Excep As Exception


                Try

                    If dbTransaction IsNot Nothing Then dbTransaction.Rollback()

                    ' When DbErrors returns True, the message joins the failed-save text, the
                    ' generic database-error text and the resource named by ErrorMessage formatted
                    ' with csTableName.
                    If (DbErrors(Excep) = True) Then
                        Throw New ApplicationException(mresStrings.GetString(csEFailedSaveTractor) & vbNewLine & _
                                                             mresStrings.GetString("eDBError") & vbNewLine & _
                                                             String.Format(mresStrings.GetString(Me.ErrorMessage), csTableName), _
                                                             Excep)
                    Else
                        'Database Errors
                        Throw New ApplicationException(csEFailedSaveTractor, Excep)
                    End If
                Catch DBexcep As OleDbException
                    'Error rolling back - presumably already done
                    If (dbTransaction.Connection Is Nothing) = False Then
                        ' The ApplicationException above is not an OleDbException, so it passes
                        ' straight out. After a failed rollback on a transaction whose connection
                        ' is already gone, the save's own error is thrown.
                        Throw New Exception("eDBError", DBexcep)
                    Else
                        Throw New ApplicationException(csEFailedSaveTractor, Excep)
                    End If
                End Try


            Finally
                ' Reached only when the guard passed; a rejected save never opens the connection.
                Me.OleDBConnect.Close()
            End Try
        End If

    End Function

    ''' <summary>
    ''' Adds to the caller's dataset the tractors whose Make contains sFilter, or all tractors when
    ''' sFilter is Nothing or empty, sorted by Make then Model. Returns the number of rows Fill
    ''' added; rows already in the dataset are not cleared first.
    ''' </summary>
    Public Function Search(ByVal dataSet As aTractor, Optional ByVal sFilter As String = Nothing) As Integer
        Dim dbAdapter As New OleDbDataAdapter

        Try

            mdbComSearch.Connection = Me.OleDBConnect

            ' The text and parameter are rebuilt on each call because the WHERE clause depends on
            ' the filter.
            Me.CommandSetupSearch(sFilter)

            dbAdapter.SelectCommand = mdbComSearch

            AdapterMapping(dbAdapter)

            dbAdapter.SelectCommand.Connection.Open()
            dataSet.EnforceConstraints = False


            Return dbAdapter.Fill(dataSet)

        Catch Excep As Exception

            Throw Excep

        Finally
            dataSet.EnforceConstraints = True

            ' Closes through the command's connection, which is the inherited connection attached
            ' above.
            dbAdapter.SelectCommand.Connection.Close()
        End Try

    End Function

    ''' <summary>
    ''' Deletes from the database the rows the caller has marked Deleted in dataSet, returning the
    ''' count the adapter reports. With no deleted rows, GetChanges returns Nothing, nothing runs
    ''' and the result is 0. Afterwards Merge and AcceptChanges drop the deleted rows from the
    ''' caller's dataset.
    ''' </summary>
    Public Function Delete(ByVal dataSet As aTractor) As Integer
        'accept a dataset containing ONLY the rows for data to be deleted
        'wherever possible create the dataset just in this function using better to hand over 
        'the sSearchKey and build the dataset in the function


        Dim dbAdapter As New OleDbDataAdapter
        Dim dsChangedRows As New aTractor 'extract the changes out for deleting

        Try

            mdbComDelTractor.Connection = Me.OleDBConnect

            ' Only DeleteCommand is set, so Update can process only deleted rows, which is why the
            ' changes are filtered to Deleted first.
            dbAdapter.DeleteCommand = mdbComDelTractor

            Me.AdapterMapping(dbAdapter)

            'Extract the changes out for deletion
            dsChangedRows = dataSet.GetChanges(DataRowState.Deleted)
            'if we have some changes then lets action them
            If Not dsChangedRows Is Nothing Then
                Me.Open()
                ' The delete command's key parameter reads the Original TractorID, the only
                ' version a deleted row still holds.
                Delete = dbAdapter.Update(dsChangedRows)

                'Tidy up the records in the dataset with any updated values - ie remove deleted rows
                dataSet.Merge(dsChangedRows)
                dataSet.AcceptChanges()
            End If

        Catch Excep As Exception

            Throw Excep

        Finally
            ' Runs even when no rows needed deleting and Open was never called.
            Me.Close()
        End Try

    End Function

    ''' <summary>
    ''' Reserves a new key by inserting a row whose EngineRatedSpeed holds this process's id, then
    ''' reading the largest TractorID among rows with that value. For example, if the new row is
    ''' given 42 and an older row happens to hold the same value with ID 17, max returns 42. Save's
    ''' UPDATE then overwrites the marker with the real speed inside the same transaction. If no row
    ''' is read, the result stays Null.
    ''' </summary>
    Private Function GetNextTractorNo(ByRef pcnConnection As OleDbConnection, ByRef pdbTrans As OleDbTransaction) As DBinteger
        'Get the autoincremented key from the database - Access DB reccommended way

        Dim dbReader As OleDbDataReader = Nothing
        Dim procCurrent As Process = Process.GetCurrentProcess()

        GetNextTractorNo.IsNull = True

        'first we insert our dummy record to get the id of a new row
        Try
            With mdbComInsTractor

                .Connection = pcnConnection
                .Transaction = pdbTrans

                ' The process id acts as a marker so the following select can pick out this
                ' insert.
                .Parameters(0).Value = procCurrent.Id
                .ExecuteNonQuery()

            End With

        Catch DBexcep As OleDbException
            Throw New Exception(csEFailedInsertTractor, DBexcep)
        Catch Excep As Exception
            Throw New Exception(csEFailedInsertTractor, Excep)
        End Try

        'secondly we select the record to get the max tractor id - ie the one we've just had auto allocated
        Try
            With mdbComSelTractorNo

                .Connection = pcnConnection
                .Transaction = pdbTrans
                .Parameters(0).Value = procCurrent.Id

                dbReader = .ExecuteReader 'use a datareader as we are getting one single value

                ' The aggregate yields a single row, and GetReaderValue copies its first column
                ' into the result.
                While dbReader.Read()
                    GetReaderValue(GetNextTractorNo, dbReader, 0)
                End While

            End With
        Catch DBexcep As OleDbException
            Throw New Exception(csEGetTractorNo, DBexcep)

        Catch Excep As Exception
            Throw New Exception(csEGetTractorNo, Excep)
        Finally
            ' The reader is closed here so the connection is free before the transaction's UPDATE
            ' runs on it.
            If dbReader IsNot Nothing Then dbReader.Close()
        End Try
    End Function

    ''' <summary>
    ''' Counts all rows in aTractor by passing the count command to the inherited Count overload.
    ''' </summary>
    Public Overloads Function Count() As Integer

        Count = Count(mdbComSelCountTractor)

    End Function

    ''' <summary>
    ''' Fills a ComboBox with the distinct makes in LoadMake's alphabetical order, skipping a null
    ''' Make.
    ''' </summary>
    Public Sub LoadMakeList(ByRef pcboMake As System.Windows.Forms.ComboBox)
        'load makes into the combo box
        Dim dsMake As New aTractor
        Dim dsRow As aTractor.aTractorRow

        Try

            LoadMake(dsMake)

            pcboMake.Items.Clear()
            For Each dsRow In dsMake.bu.Rows

                If dsRow.IsNull("Make") = False Then
                    pcboMake.Items.Add(dsRow("Make"))
                End If

            Next

        Catch Excep As Exception

            Throw Excep
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the caller's dataset contents with one row per distinct Make and returns the row
    ''' count. Only the Make column is filled, so constraints are off during Fill and restored in
    ''' Finally.
    ''' </summary>
    Public Function LoadMake(ByRef pdsTractor As aTractor) As Integer
        Dim dbAdapter As New OleDbDataAdapter

        mdbComSelMake.Connection = Me.OleDBConnect

        dbAdapter.SelectCommand = mdbComSelMake

        AdapterMapping(dbAdapter)

        pdsTractor.EnforceConstraints = False
        Try
            Me.OleDBConnect.Open()
            pdsTractor.Clear()

            Return dbAdapter.Fill(pdsTractor)

        Catch Excep As Exception

            Throw Excep

        Finally
            pdsTractor.EnforceConstraints = True
            Me.OleDBConnect.Close()

        End Try

    End Function

    ''' <summary>
    ''' Fills a ComboBox with a TractorDetails item for each Search row and returns the index of the
    ''' item whose TractorID equals iKey, or -1 when none does. Example: for iKey 7 and rows with
    ''' IDs 3, 7 and 9, the items go in at indices 0, 1 and 2, so it returns 1. Each item shows its
    ''' model name through toString.
    ''' </summary>
    Public Function LoadModelList(ByRef pcboModel As System.Windows.Forms.ComboBox, _
                                  Optional ByVal iKey As Integer = ciNewTractor, _
                                  Optional ByVal sFilter As String = Nothing) As Integer
        Dim iSelectedItem As Integer = ciNewTractor
        Dim iItem As Integer = ciNewTractor
        Dim dsMakeModel As New aTractor
        Dim dsRow As aTractor.aTractorRow

        Dim tblDetails As New TractorDetails


        Search(dsMakeModel, sFilter)
        pcboModel.Items.Clear()

        For Each dsRow In dsMakeModel.bu.Rows
            ' A fresh structure for each row means a null column leaves its field empty instead of
            ' carrying the previous row's value.
            tblDetails = New TractorDetails
            GetValue(tblDetails.uTractorID, dsRow, "TractorID")
            GetValue(tblDetails.uEngineRatedSpeed, dsRow, "EngineRatedSpeed")
            GetValue(tblDetails.sMake, dsRow, "Make")
            GetValue(tblDetails.sModel, dsRow, "Model")
            GetValue(tblDetails.uPTORatedSpeed, dsRow, "PTORatedSpeed")
            GetValue(tblDetails.uCubicCapacity, dsRow, "CubicCapacity")
            GetValue(tblDetails.uEngineCylinders, dsRow, "EngineCylinders")
            GetValue(tblDetails.sEngineType, dsRow, "EngineType")
            GetValue(tblDetails.sNotes, dsRow, "Notes")
            iItem = pcboModel.Items.Add(tblDetails)
            ' If several rows matched iKey, the index of the last one would be returned.
            If tblDetails.uTractorID.iValue = iKey Then iSelectedItem = iItem
        Next

        Return iSelectedItem

    End Function
    'sets up all commands that don't change
    Private Sub CommandSetup()

        ' Every command is created first and configured afterwards, so a failure in either phase
        ' is reported under its own key, csEComSetupNew or csEComSetupProperty.
        Try
            mdbComInsTractor = New OleDbCommand
            mdbComSelTractor = New OleDbCommand
            mdbComSearch = New OleDbCommand
            mdbComUpdTractor = New OleDbCommand
            mdbComDelTractor = New OleDbCommand
            mdbComSelTractorNo = New OleDbCommand
            mdbComSelCountTractor = New OleDbCommand
            mdbComSelMake = New OleDbCommand

        Catch Excep As Exception

            Throw New Exception(csEComSetupNew, Excep)

        End Try

        Try

            ' LastUpdated is selected here but never copied into TractorDetails.
            mdbComSelTractor.CommandText = "SELECT EngineRatedSpeed, LastUpdated, " & _
                                        "Make, Model, PTORatedSpeed, EngineType, Notes, CubicCapacity, " & _
                                        "EngineCylinders, TractorID " & _
                                        "FROM aTractor WHERE (TractorID = ?)"

            mdbComSelTractor.Parameters _
                .Add(New OleDbParameter("TractorID", OleDbType.Integer, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TractorID", System.Data.DataRowVersion.Original, Nothing))


            ' LastUpdated is set by the database's now() function, so it has no placeholder and no
            ' parameter.
            mdbComUpdTractor.CommandText = "UPDATE aTractor " & _
                                            "SET EngineRatedSpeed = ?,  LastUpdated = now(), " & _
                                            "Make = ?, Model = ?, PTORatedSpeed = ?, " & _
                                            "EngineType = ?, Notes = ?, CubicCapacity = ?, " & _
                                            "EngineCylinders = ? WHERE (TractorID = ?)"

            ' The sizes 40, 40, 20 and 255 give the declared lengths of the text parameters.
            mdbComUpdTractor.Parameters.Add(New OleDbParameter("EngineRatedSpeed", OleDbType.Integer, 0, "EngineRatedSpeed"))
            mdbComUpdTractor.Parameters.Add(New OleDbParameter("Make", OleDbType.VarWChar, 40, "Make"))
            mdbComUpdTractor.Parameters.Add(New OleDbParameter("Model", OleDbType.VarWChar, 40, "Model"))
            mdbComUpdTractor.Parameters.Add(New OleDbParameter("PTORatedSpeed", OleDbType.Integer, 0, "PTORatedSpeed"))
            mdbComUpdTractor.Parameters.Add(New OleDbParameter("EngineType", OleDbType.VarWChar, 20, "EngineType"))
            mdbComUpdTractor.Parameters.Add(New OleDbParameter("Notes", OleDbType.VarWChar, 255, "Notes"))
            mdbComUpdTractor.Parameters.Add(New OleDbParameter("CubicCapacity", OleDbType.Integer, 0, "CubicCapacity"))
            mdbComUpdTractor.Parameters.Add(New OleDbParameter("EngineCylinders", OleDbType.Integer, 0, "EngineCylinders"))

            mdbComUpdTractor.Parameters.Add(New OleDbParameter("Original_TractorID", OleDbType.Integer, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TractorID", System.Data.DataRowVersion.Original, Nothing))

            ' Only one column is supplied, and GetNextTractorNo fills it with the process id as a
            ' marker.
            mdbComInsTractor.CommandText = "insert into aTractor (EngineRatedSpeed) values (?)"
            mdbComInsTractor.Parameters.Add(New OleDbParameter("EngineRatedSpeed", OleDbType.Integer, 0, "EngineRatedSpeed"))

            ' Returns the highest key among rows carrying the marker, which is the row just
            ' inserted when the database assigns rising keys.
            mdbComSelTractorNo.CommandText = "select max(TractorID) from aTractor where EngineRatedSpeed = ?"
            mdbComSelTractorNo.Parameters.Add(New OleDbParameter("EngineRatedSpeed", OleDbType.Integer, 0, "EngineRatedSpeed"))

            mdbComDelTractor.CommandText = "DELETE FROM aTractor WHERE (TractorID = ?)"
            mdbComDelTractor.Parameters.Add(New OleDbParameter("Original_TractorID", OleDbType.Integer, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TractorID", DataRowVersion.Original, Nothing))

            mdbComSelCountTractor.CommandText = "SELECT count(TractorID) FROM aTractor"

            ' DISTINCT gives one row per make, and a null Make can appear among them, which
            ' LoadMakeList skips.
            mdbComSelMake.CommandText = "SELECT distinct Make FROM aTractor order by Make"

        Catch Excep As Exception

            Throw New Exception(csEComSetupProperty, Excep)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the search SQL, where {0} becomes either a WHERE clause or nothing. Example: the
    ''' filter "Ford" becomes the parameter "%ford%", which matches lcase(Make) for any make
    ''' containing ford in any letter case. The parameters are cleared first so repeated searches do
    ''' not add more of them.
    ''' </summary>
    Private Sub CommandSetupSearch(ByVal sFilter As String)
        mdbComSearch.Parameters.Clear()

        Const csSelect As String = "SELECT TractorID, EngineRatedSpeed, LastUpdated, " & _
                                          "Make, Model, PTORatedSpeed, EngineType, Notes, CubicCapacity, " & _
                                          "EngineCylinders " & _
                                          "FROM aTractor{0} order by Make, Model"

        If Len(sFilter) > 0 Then
            mdbComSearch.CommandText = String.Format(csSelect, " where lcase(Make) like ?")

            mdbComSearch.Parameters.Add(New OleDbParameter("Make", OleDbType.VarWChar, 40, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "Make", DataRowVersion.Original, "%" & LCase(sFilter) & "%"))
        Else
            ' An empty string for the {0} placeholder leaves no WHERE clause (Nothing alone would
            ' be taken as a null argument array, which String.Format refuses).
            mdbComSearch.CommandText = String.Format(csSelect, "")
        End If
    End Sub

    ''' <summary>
    ''' Maps the adapter's default source table "Table" to aTractor so Fill loads into the typed
    ''' table rather than a new one; the column mappings keep the names unchanged. Each caller
    ''' passes a new adapter, so these mappings are added once per adapter.
    ''' </summary>
    Private Sub AdapterMapping(ByRef dbAdapter As OleDbDataAdapter)

        dbAdapter.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", csTableName, New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("EngineCylinders", "EngineCylinders"), New System.Data.Common.DataColumnMapping("EngineRatedSpeed", "EngineRatedSpeed"), New System.Data.Common.DataColumnMapping("EngineType", "EngineType"), New System.Data.Common.DataColumnMapping("LastUpdated", "LastUpdated"), New System.Data.Common.DataColumnMapping("Make", "Make"), New System.Data.Common.DataColumnMapping("Model", "Model"), New System.Data.Common.DataColumnMapping("CubicCapacity", "CubicCapacity"), New System.Data.Common.DataColumnMapping("Notes", "Notes"), New System.Data.Common.DataColumnMapping("TractorID", "TractorID"), New System.Data.Common.DataColumnMapping("PTORatedSpeed", "PTORatedSpeed")})})

    End Sub


    ''' <summary>
    ''' Adds one grid column per column of an empty typed aTractor table, giving the known columns
    ''' fixed widths and every other column 75. Only the table's schema is used; nothing is read
    ''' from the database.
    ''' </summary>
    Public Shared Sub GridColumns(ByVal fntDBGrid As Font, _
                              ByRef pdgStyleList As DataGridTableStyle, _
                              ByVal grfx As Graphics)
        'procedure sets up the grids columns for the various lists
        'will only load the ones that we are interested in

        Dim disColInfo As clsGrid.ColumnInfo
        Dim dsMake As New aTractor 'create a dataset as we want to use info from the database to setup the grids

        With dsMake
            For iCol As Integer = 0 To .bu.Columns.Count - 1
                disColInfo.sName = .bu.Columns(iCol).ColumnName

                Select Case disColInfo.sName
                    Case "Make"
                        disColInfo.iWidth = 120
                    Case "Model"
                        disColInfo.iWidth = 120
                    Case "EngineType"
                        disColInfo.iWidth = 80
                    Case "CubicCapacity"
                        disColInfo.iWidth = 40
                    Case "PTORatedSpeed"
                        disColInfo.iWidth = 40
                    Case "EngineRatedSpeed"
                        disColInfo.iWidth = 40
                    Case "EngineCylinders"
                        disColInfo.iWidth = 40

                    Case Else
                        disColInfo.iWidth = 75  'most of the remainder are NOT set to visible anyway

                End Select

                ' Each column goes through the same call with True; only the name and width
                ' differ.
                clsGrid.AddColumns(disColInfo, fntDBGrid, pdgStyleList, grfx, True)

            Next
        End With
    End Sub

    ''' <summary>
    ''' Builds the Make drop-down column that DataViewGridFormat adds, with fixed width, drop-down
    ''' width and item count.
    ''' </summary>
    Private Shared Function CreateComboBoxColumn() As DataGridViewComboBoxColumn
        CreateComboBoxColumn = New DataGridViewComboBoxColumn
        With CreateComboBoxColumn
            .DropDownWidth = 160
            .Width = 90
            .MaxDropDownItems = 7
            .FlatStyle = FlatStyle.Flat
        End With
    End Function

    ''' <summary>
    ''' Formats a grid already bound to tractor data. Headers come from resources keyed "i" plus the
    ''' column name, so Model reads "iModel"; listed columns get minimum widths and all others are
    ''' hidden. Outside maintenance mode the Make text column is replaced by a combo column listing
    ''' makes from the manufacturer data. In maintenance mode the grid is read-only with full-row
    ''' multi-select. The result is always 0.
    ''' </summary>
    Public Shared Function DataViewGridFormat(ByRef grid As DataGridView, _
                                              ByVal pMode As Mode, _
                                              ByVal lDBLocation As String, _
                                              ByVal l_ManufacturerMode As Boolean _
                                              ) As Integer
        'Procedure deals with general cosmetics after the data grid has been populated.

        'localised string support
        Dim resStrings As System.Resources.ResourceManager = New System.Resources.ResourceManager("DynaTest.Dyno", GetType(clsGrid).Module.Assembly)

        grid.AllowUserToAddRows = False

        For icol As Integer = 0 To grid.ColumnCount - 1
            grid.Columns(icol).HeaderText = resStrings.GetString("i" & grid.Columns(icol).Name)
            grid.Columns(icol).AutoSizeMode = DataGridViewAutoSizeColumnMode.None

            Select Case grid.Columns(icol).Name
                Case "Make"
                    grid.Columns(icol).MinimumWidth = 120
                Case "Model"
                    grid.Columns(icol).MinimumWidth = 120
                Case "EngineType"
                    grid.Columns(icol).MinimumWidth = 80
                Case "CubicCapacity"
                    grid.Columns(icol).MinimumWidth = 40
                Case "PTORatedSpeed"
                    If l_ManufacturerMode Then
                        grid.Columns(icol).Visible = False
                    Else
                        grid.Columns(icol).MinimumWidth = 40
                    End If
                Case "EngineRatedSpeed"
                    grid.Columns(icol).MinimumWidth = 40
                Case "EngineCylinders"
                    grid.Columns(icol).MinimumWidth = 40
                Case "Notes"
                    grid.Columns(icol).MinimumWidth = 75
                Case Else
                    grid.Columns(icol).Visible = False 'Photo - by default - dont show
            End Select

        Next

        If pMode <> Mode.Maintanence Then
            'remove Make as we cant update the
            'make for the current tractor model from here!

            grid.Columns.Remove(grid.Columns("Make"))

            Dim infoMake As New clsInfoMake(lDBLocation, -1)
            Dim dsMake As New xManufacturer

            'load the make info we need to display
            infoMake.LoadMake(dsMake, True)

            Dim colMake As DataGridViewComboBoxColumn
            colMake = CreateComboBoxColumn()

            ' The combo column is appended at the end, and its DataPropertyName of Make binds it
            ' to the same field the removed column showed.
            grid.Columns.Add(colMake)

            With colMake
                .DataSource = dsMake.bv
                .DisplayMember = "Make"
                .ValueMember = "Make"
                .Name = "Make"
                .DataPropertyName = "Make"
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .HeaderText = resStrings.GetString("iMake")
                .MinimumWidth = 120
                .SortMode = DataGridViewColumnSortMode.Automatic


            End With

        End If

        'column settings
        ' Mode specific settings
        If pMode = Mode.Maintanence Then
            ' AllowUserToAddRows was already turned off above for every mode.
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            grid.ReadOnly = True
            grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            grid.MultiSelect = True
        End If

        DataViewGridFormat = 0 'success

    End Function
    ''' <summary>
    ''' Copies a non-null column into sVariable; a null column leaves the variable as it was, which
    ''' is why callers start from a fresh structure.
    ''' </summary>
    Private Shared Sub GetValue(ByRef sVariable As String, ByRef dsRow As aTractor.aTractorRow, ByVal sColumn As String)

        If dsRow.IsNull(sColumn) = False Then
            sVariable = CStr(dsRow(sColumn))
        End If

    End Sub

    Private Shared Sub GetValue(ByRef iVariable As Integer, ByRef dsRow As aTractor.aTractorRow, ByVal sColumn As String)

        If dsRow.IsNull(sColumn) = False Then
            iVariable = CInt(dsRow(sColumn))
        End If

    End Sub

    ''' <summary>
    ''' The null flag is always set from the column, but iValue is written only for non-null values,
    ''' so a null column keeps whatever iValue already held.
    ''' </summary>
    Private Shared Sub GetValue(ByRef puVariable As DBinteger, ByRef dsRow As aTractor.aTractorRow, ByVal sColumn As String)

        puVariable.IsNull = dsRow.IsNull(sColumn)

        If dsRow.IsNull(sColumn) = False Then
            puVariable.iValue = CInt(dsRow(sColumn))
        End If

    End Sub
End Class

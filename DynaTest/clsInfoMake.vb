' Wraps the xManufacturer table of an OleDb database for a typed dataset. The constructor builds
' every command once, with a manufacturer mode that shapes the select and insert SQL. Read methods
' (Retrieve, LoadMake, Search, Count) open the inherited connection, fill the dataset through a
' fresh adapter, and close the connection. UpdateDataSet takes a caller's edited dataset, drops
' blank and duplicate makes, then sends deletes, updates and inserts, in that order, inside one
' transaction. GridColumns is a shared helper that builds grid column styles without touching the
' database.
Option Explicit On 

Imports DynaTest.DataSet
Imports System.Data.OleDb

''' <summary>
''' Relies on the OleDatabase base for OleDBConnect, Count, DbErrors, ErrorMessage, Changed,
''' RecordState and the setup error constants.
''' </summary>
Public Class clsInfoMake : Inherits OleDatabase

    ''' <summary>
    ''' Used as the target of the adapter table mapping and as the argument to the formatted
    ''' database error message.
    ''' </summary>
    Public Const csTableName As String = "xManufacturer"
    ''' <summary>
    ''' Supplies localized error text by key, such as "eDBError" and the base class's ErrorMessage
    ''' key.
    ''' </summary>
    Private mresStrings As New Resources.ResourceManager("DynaTest.Dyno", GetType(clsInfoMake).Module.Assembly)

    Private mdsMake As xManufacturer
    Private mdbComSelMake As OleDbCommand
    Private mdbComSelMakeWithTestMakes As OleDbCommand
    Private mdbComInsMake As OleDbCommand
    Private mdbComUpdMake As OleDbCommand
    Private mdbComDelMake As OleDbCommand
    ''' <summary>
    ''' This instance is replaced in CommandSetup, and CommandSetupSearch rewrites its text and
    ''' parameters on every search.
    ''' </summary>
    Private mdbComSearch As OleDbCommand = New OleDbCommand()
    Private mdbComSelCountMake As OleDbCommand

    ''' <summary>
    ''' Holds the dataset from the latest Retrieve; each Retrieve replaces it with a new instance
    ''' rather than refilling the old one.
    ''' </summary>
    Public Property dsMakeDetail() As xManufacturer
        Get
            Return mdsMake
        End Get
        Set(ByVal value As xManufacturer)
            mdsMake = value
        End Set
    End Property

    ''' <summary>
    ''' The manufacturer mode is fixed into the command SQL here and can't be changed later without
    ''' building a new object.
    ''' </summary>
    Public Sub New(ByVal sDBLocation As String, Optional ByVal iManufacturerMode As Int32 = -1)
        MyBase.New(sDBLocation)

        '-1 = all -- 0 = engines -- 1= Tractors
        Try
            CommandSetup(iManufacturerMode)
            Clear()
        Catch exError As Exception
            ' Any failure while building commands is wrapped under the class setup message, with
            ' the original kept as the inner exception.
            Throw New Exception(Me.csEClassSetup, exError)
        End Try

    End Sub

    Public Function Retrieve() As Boolean
        Dim daDataAdapter As OleDbDataAdapter = New OleDbDataAdapter()

        Retrieve = False

        Try
            OleDBConnect.Open()

            dsMakeDetail = New xManufacturer()

            AdapterMapping(daDataAdapter)

            mdbComSelMake.Connection = OleDBConnect
            daDataAdapter.SelectCommand = mdbComSelMake

            ' Constraints are off during the fill; turning them back on in the Finally validates
            ' the filled rows and can throw at that point.
            dsMakeDetail.EnforceConstraints = False
            daDataAdapter.Fill(dsMakeDetail)

            Retrieve = True
            ' After a successful load the object is marked unchanged and existing.
            Changed = False
            RecordState = RecordStatus.Existing

        Catch exError As Exception
            OleDBConnect.Close()
            exError.Source = "clsInfoTractorModel:GetTractor:Details:" + exError.Source
            Throw exError
        Finally
            If dsMakeDetail IsNot Nothing Then dsMakeDetail.EnforceConstraints = True
            OleDBConnect.Close()
        End Try

    End Function

    ''' <summary>
    ''' Works on pending row states in the caller's dataset and may delete rows in it (blank or
    ''' duplicate makes), but never accepts its changes, so those rows stay pending for the caller.
    ''' </summary>
    Public Sub UpdateDataSet(ByRef pdsManufacturer As xManufacturer)
        Dim dbTrans As OleDbTransaction = Nothing
        Dim daAdapter As New OleDbDataAdapter()
        Dim dsUpdates As New xManufacturer()
        Dim dsInserts As New xManufacturer()
        Dim dsDeletes As New xManufacturer()
        Dim dsChanges As New xManufacturer()
        Dim rManufacturer, rCurManufacturer As xManufacturer.xManufacturerRow
        Dim sMake As String
        Dim iDupe As Integer
        Dim bFound As Boolean
        Dim bClearedDupe As Boolean = False

        'Process Inserts first. The order of operations is important.
        dsChanges = pdsManufacturer.GetChanges(DataRowState.Added)
        ' GetChanges returns Nothing when no row is in the requested state, so each change set is
        ' tested before use.
        If Not IsNothing(dsChanges) Then
            For Each rManufacturer In dsChanges.xManufacturer.Rows
                ' Added rows with no make are skipped here; the blank-row pass below removes them
                ' from the caller's dataset.
                If Not rManufacturer.IsNull("Make") AndAlso Len(rManufacturer("Make")) > 0 Then
                    sMake = rManufacturer("Make")

                    'Do a dupe check.
                    bFound = False
                    ' A new make is compared case-insensitively only with rows that are neither
                    ' added nor deleted. For example, an existing "Ford" blocks a new "FORD", but
                    ' two new rows "Deere" and "deere" are not compared with each other and both
                    ' go into the insert set.
                    For Each rCurManufacturer In pdsManufacturer.xManufacturer.Rows
                        If rCurManufacturer.RowState <> DataRowState.Added AndAlso _
                            rCurManufacturer.RowState <> DataRowState.Deleted AndAlso _
                            Not rCurManufacturer.IsNull("Make") AndAlso _
                             (sMake.ToLower = rCurManufacturer("Make").ToString.ToLower()) Then
                            bFound = True
                        End If

                    Next


                    If Not bFound Then
                        Try
                            ' Only Make is copied, so the insert command supplies
                            ' EngineManufacturer itself; any error while adding the copy is
                            ' ignored and that make is left out of the insert set.
                            rManufacturer = dsInserts.xManufacturer.NewxManufacturerRow()
                            rManufacturer.Make = sMake
                            dsInserts.xManufacturer.AddxManufacturerRow(rManufacturer)
                        Catch exError As Exception
                        End Try
                    End If
                End If
            Next
        End If


        'The tests may not be linked, these make entries can be empty
        'If there are no tests linked to this make, then delete the 'empty' make

        'Deal with the blank rows
        For Each rCurManufacturer In pdsManufacturer.xManufacturer.Select()
            ' Deleted rows are skipped because reading a field from a deleted row's current
            ' version throws.
            If rCurManufacturer.RowState <> DataRowState.Deleted Then
                If rCurManufacturer.IsNull("Make") OrElse Len(rCurManufacturer("Make")) = 0 Then
                    ' Deleting an Added row removes it outright, while an existing row is only
                    ' marked Deleted and so turns up in the delete set gathered below.
                    rCurManufacturer.Delete()
                End If
            End If
        Next

        dsUpdates = pdsManufacturer.GetChanges(DataRowState.Modified)
        If Not IsNothing(dsUpdates) Then

            'See if there are any duplicates here
            For Each rManufacturer In dsUpdates.xManufacturer.Rows
                sMake = rManufacturer("Make")
                iDupe = 0
                For Each rCurManufacturer In pdsManufacturer.xManufacturer.Rows
                    ' The count includes the modified row itself, so a second match means a
                    ' duplicate; the later row in table order is the one deleted, which may be the
                    ' unchanged row rather than the edited one.
                    If rCurManufacturer.RowState <> DataRowState.Deleted AndAlso sMake.ToLower = rCurManufacturer("Make").ToString.ToLower Then
                        iDupe += 1

                        'This is where they are cleared
                        If iDupe > 1 Then
                            rCurManufacturer.Delete()
                            bClearedDupe = True
                            ' Only the first extra match per make is deleted; with three equal
                            ' makes, two remain after this pass.
                            Exit For
                        End If
                    End If

                Next
            Next
            ' A modified row that was just deleted no longer appears among the modified changes,
            ' so the update set is rebuilt to avoid updating a row that is also being deleted.
            If bClearedDupe Then dsUpdates = (pdsManufacturer.GetChanges(DataRowState.Modified))
        End If


        ' Gathered after both cleanup passes so blank and duplicate removals are part of the
        ' delete set.
        dsDeletes = pdsManufacturer.GetChanges(DataRowState.Deleted)


        Try
            ' dsInserts is created up front and never set to Nothing, so this block runs on every
            ' call, even with nothing to save.
            If Not IsNothing(dsDeletes) _
             OrElse Not IsNothing(dsUpdates) _
             OrElse Not IsNothing(dsInserts) Then

                OleDBConnect.Open()

                ' One transaction covers all three batches; each command must be given the
                ' transaction because OleDb rejects commands run on a connection with a pending
                ' transaction that isn't assigned to them.
                dbTrans = OleDBConnect.BeginTransaction()

                AdapterMapping(daAdapter)

                mdbComDelMake.Connection = OleDBConnect
                mdbComDelMake.Transaction = dbTrans

                mdbComUpdMake.Connection = OleDBConnect
                mdbComUpdMake.Transaction = dbTrans

                mdbComInsMake.Connection = OleDBConnect
                mdbComInsMake.Transaction = dbTrans

                ' The adapter chooses the command by row state, so one adapter serves all three
                ' change sets.
                daAdapter.DeleteCommand = mdbComDelMake
                daAdapter.UpdateCommand = mdbComUpdMake
                daAdapter.InsertCommand = mdbComInsMake

                ' Deletes go first, then updates, then inserts, so rows removed in this save are
                ' gone before updates or inserts that may reuse their Make text.
                If Not IsNothing(dsDeletes) Then
                    daAdapter.Update(dsDeletes)
                End If

                If Not IsNothing(dsUpdates) Then
                    daAdapter.Update(dsUpdates)
                End If

                If Not IsNothing(dsInserts) Then
                    daAdapter.Update(dsInserts)
                End If

                ' Commit happens only after all three batches succeed; any exception before this
                ' point leads to the rollback below.
                dbTrans.Commit()
            End If

        Catch exError As Exception
            ' The ApplicationExceptions thrown in this block are not OleDbExceptions, so they pass
            ' out of the inner catch; only an OleDb error raised by the rollback is handled there.
            Try
                If Not dbTrans Is Nothing Then dbTrans.Rollback()
                If DbErrors(exError) Then
                    ' The message joins the localized "eDBError" text with the base class's error
                    ' message, formatted with the table name.
                    Throw New ApplicationException(mresStrings.GetString("eDBError") & vbCrLf & _
                                        String.Format(mresStrings.GetString(Me.ErrorMessage), csTableName), exError)
                Else
                    Throw New ApplicationException("eDBError", exError)
                End If
            Catch exOleDBError As OleDb.OleDbException
                If Not (dbTrans.Connection Is Nothing) Then
                    ' An OleDb error from the rollback is rethrown while the transaction
                    ' still has a connection; otherwise the original error is rethrown.
                    Throw New Exception("eDBError", exOleDBError)
                Else
                    Throw New ApplicationException("eDBError", exError)
                End If
            End Try
        Finally
            ' Runs whether or not a transaction was opened or committed.
            OleDBConnect.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Adds rows to the dataset it is given without clearing it first, unlike LoadMake, and returns
    ''' the number of rows added by the fill.
    ''' </summary>
    Public Function Search(ByVal dsMake As xManufacturer, Optional ByVal sFilter As String = Nothing) As Int32
        Dim daDataAdapter As New OleDbDataAdapter()
        Dim dbCom As New System.Data.OleDb.OleDbCommand
        Try

            '2013-12-18 This must be set, otherwise Unequal Table Columns error shows up
            dbCom.Connection = OleDBConnect

            ' Setup command that will add the necessary rows to our dataset.
            Me.CommandSetupSearch(sFilter)
            mdbComSearch.Connection = OleDBConnect

            daDataAdapter.SelectCommand = mdbComSearch

            AdapterMapping(daDataAdapter)

            ' The adapter's select command uses OleDBConnect, so this opens the shared connection
            ' that the Finally closes.
            daDataAdapter.SelectCommand.Connection.Open()

            dsMake.EnforceConstraints = False
            Return daDataAdapter.Fill(dsMake)

        Catch exError As Exception
            Throw exError
        Finally
            dsMake.EnforceConstraints = True
            daDataAdapter.SelectCommand.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Loads through the constructor-filtered select and then filters again in memory. For example,
    ''' an object built with mode 0 returns only rows with EngineManufacturer 0, so a pEngineMode of
    ''' 1 leaves the combo box empty.
    ''' </summary>
    Public Sub LoadMakeList(ByRef pcboMake As ComboBox, Optional ByVal pEngineMode As Integer = -1)
        Dim dsMake As New xManufacturer()
        Dim rMake As xManufacturer.xManufacturerRow

        Try
            Call LoadMake(dsMake, False)

            ' Add make to the combo box contained item.
            pcboMake.Items.Clear()

            For Each rMake In dsMake.xManufacturer.Rows
                If Not rMake.IsNull("Make") Then
                    If pEngineMode = -1 OrElse CInt(rMake("EngineManufacturer")) = pEngineMode Then
                        pcboMake.Items.Add(rMake("Make"))
                    End If
                End If
            Next

        Catch exError As Exception
            Throw exError
        End Try

    End Sub

    ''' <summary>
    ''' Clears the dataset before filling it and returns the fill count; with bAlsoLoadFromTests the
    ''' result also contains makes found in aTest that have no xManufacturer row.
    ''' </summary>
    Public Function LoadMake(ByRef pdsMake As xManufacturer, Optional ByVal bAlsoLoadFromTests As Boolean = False) As Int32
        Dim daDataAdapter As New OleDbDataAdapter()

        If bAlsoLoadFromTests = True Then
            mdbComSelMakeWithTestMakes.Connection = OleDBConnect
            daDataAdapter.SelectCommand = mdbComSelMakeWithTestMakes
        Else
            mdbComSelMake.Connection = OleDBConnect
            daDataAdapter.SelectCommand = mdbComSelMake
        End If

        AdapterMapping(daDataAdapter)

        pdsMake.EnforceConstraints = False

        Try
            OleDBConnect.Open()

            pdsMake.Clear()

            Return daDataAdapter.Fill(pdsMake)

        Catch exError As Exception
            Throw exError
        Finally
            OleDBConnect.Close()
        End Try

    End Function

    ''' <summary>
    ''' Delegates to the base Count with a query that counts non-null makes across the whole table,
    ''' whatever the manufacturer mode.
    ''' </summary>
    Public Overloads Function Count() As Int32
        Return (MyBase.Count(mdbComSelCountMake))
    End Function

    Private Sub CommandSetup(ByVal iManufacturerMode As Int32)
        Try
            mdbComInsMake = New OleDbCommand()
            mdbComSelMake = New OleDbCommand()
            mdbComSelMakeWithTestMakes = New OleDbCommand()
            mdbComSearch = New OleDbCommand()
            mdbComUpdMake = New OleDbCommand()
            mdbComDelMake = New OleDbCommand()
            mdbComSelCountMake = New OleDbCommand()

        Catch exError As Exception
            Throw New Exception(csEComSetupNew, exError)
        End Try
        Try

            ' A negative mode selects every manufacturer; otherwise the integer mode is placed
            ' directly in the WHERE clause, for example mode 1 gives "WHERE EngineManufacturer = 1
            ' ORDER BY Make".
            If iManufacturerMode < 0 Then
                '2018-03-18 Sort by name not number
                mdbComSelMake.CommandText = "SELECT Make, EngineManufacturer FROM xManufacturer order by Make"
                ' UNION adds aTest makes absent from xManufacturer, tagged with 0 here or with the
                ' mode value in the branch below, and drops duplicate rows.
                mdbComSelMakeWithTestMakes.CommandText = "SELECT Make, EngineManufacturer FROM xManufacturer order by Make UNION SELECT Make, 0 FROM aTest WHERE Make NOT IN (SELECT Make FROM xManufacturer);"
            Else
                mdbComSelMake.CommandText = "SELECT Make, EngineManufacturer FROM xManufacturer WHERE EngineManufacturer = " & iManufacturerMode & " ORDER BY Make"
                mdbComSelMakeWithTestMakes.CommandText = "SELECT Make, EngineManufacturer FROM xManufacturer WHERE EngineManufacturer = " & iManufacturerMode & " order by Make UNION SELECT Make, " & iManufacturerMode & " FROM aTest WHERE Make NOT IN (SELECT Make FROM xManufacturer WHERE EngineManufacturer = " & iManufacturerMode & " );"


            End If

            ' OleDb parameters are positional, so the new Make must be added before the original
            ' Make that identifies the row.
            mdbComUpdMake.CommandText = "UPDATE xManufacturer SET Make = ? " & _
                "WHERE (Make = ?)"

            mdbComUpdMake.Parameters.Add(New OleDbParameter("Make", OleDbType.VarWChar, 40, "Make"))
            mdbComUpdMake.Parameters.Add(New OleDbParameter("Original_Make", OleDbType.VarWChar, _
                40, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Make", DataRowVersion.Original, Nothing))

            ' A negative or zero mode inserts with EngineManufacturer 0 and any positive mode
            ' inserts with 1; mode 2, for example, still writes 1.
            If iManufacturerMode < 0 OrElse iManufacturerMode = 0 Then
                mdbComInsMake.CommandText = "INSERT INTO xManufacturer(Make, EngineManufacturer) VALUES (?,0)"
            Else
                mdbComInsMake.CommandText = "INSERT INTO xManufacturer(Make, EngineManufacturer) VALUES (?,1)"
            End If

            mdbComInsMake.Parameters.Add(New OleDbParameter("Make", _
                OleDbType.VarWChar, 40, "Make"))

            ' The delete matches on the original value so a row edited and then deleted still
            ' finds its stored make.
            mdbComDelMake.CommandText = "DELETE FROM xManufacturer WHERE (Make = ?)"
            mdbComDelMake.Parameters.Add(New OleDbParameter("Original_Make", OleDbType.VarWChar, _
                40, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Make", DataRowVersion.Original, Nothing))

            mdbComSelCountMake.CommandText = "SELECT count(Make) FROM xManufacturer"

        Catch exError As Exception
            Throw New Exception(csEComSetupProperty, exError)
        End Try
    End Sub

    ''' <summary>
    ''' The search command is shared, so its parameters are cleared first to keep repeated searches
    ''' from piling up parameters.
    ''' </summary>
    Private Sub CommandSetupSearch(ByVal sFilter As String)
        Dim sSql As String

        mdbComSearch.Parameters.Clear()
        sSql = "SELECT Make FROM xManufacturer{0} order by Make"

        ' Len of Nothing is 0 in Visual Basic, so an omitted filter gives the unfiltered query.
        If Len(sFilter) > 0 Then
            mdbComSearch.CommandText = String.Format(sSql, " where lcase(Make) like ?")
            ' The filter is lowercased and wrapped in wildcards, for example "Dee" becomes
            ' "%dee%", and is matched against lcase(Make) for a case-insensitive contains search.
            mdbComSearch.Parameters.Add(New OleDbParameter("Make", OleDbType.VarWChar, 40, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "Make", DataRowVersion.Original, "%" & LCase(sFilter) & "%"))
        Else
            ' Formatting with an empty string leaves the placeholder empty, giving an unfiltered query.
            mdbComSearch.CommandText = String.Format(sSql, String.Empty)
        End If

    End Sub

    ''' <summary>
    ''' Maps the adapter's default "Table" result onto the typed table name so fills land in the
    ''' xManufacturer table; unmapped columns such as EngineManufacturer pass through by name under
    ''' the adapter's default missing-mapping action.
    ''' </summary>
    Private Sub AdapterMapping(ByRef dbAdapter As OleDbDataAdapter)

        dbAdapter.TableMappings.AddRange(New System.Data.Common.DataTableMapping() _
                    {New System.Data.Common.DataTableMapping("Table", csTableName, New System.Data.Common.DataColumnMapping() _
                    {New System.Data.Common.DataColumnMapping("Make", "Make")})})
    End Sub

    ''' <summary>
    ''' Builds one grid column per column of a fresh, empty typed table, giving Make a width of 200
    ''' and every other column a width of 75.
    ''' </summary>
    Shared Sub GridColumns(ByVal fntDBGrid As System.Drawing.Font, ByRef pdgStyleList As DataGridTableStyle, ByVal grfx As System.Drawing.Graphics)
        Dim xmform As New xManufacturer
        Dim iCount As Int32
        Dim gsColInfo As clsGrid.ColumnInfo

        For iCount = 0 To xmform.xManufacturer.Columns.Count - 1
            gsColInfo.sName = xmform.xManufacturer.Columns(iCount).ColumnName
            Select Case gsColInfo.sName
                Case "Make"
                    gsColInfo.iWidth = 200
                Case Else
                    gsColInfo.iWidth = 75
            End Select

            Call clsGrid.AddColumns(gsColInfo, fntDBGrid, pdgStyleList, grfx, False)
        Next

    End Sub


End Class

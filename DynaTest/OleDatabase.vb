Option Explicit On

Imports System.Data.OleDb
Imports System.DBNull

''' <summary>
''' Every data call opens and closes the connection itself; the shared members need no instance or
''' connection.
''' </summary>
Public Class OleDatabase
    ' /*************************************************************
    '* OleDb Database Class
    '* Description: Opens, closes and handles data access from a given
    '* database table.
    '* 
    '*************************************************************/

    ' /* Database Variable Types */
    Public Structure DBinteger
        ''' <summary>
        ''' Pairs a value with a null flag, because Integer cannot hold a database null; a new
        ''' instance is zero and not null.
        ''' </summary>
        Public iValue As Integer
        Public IsNull As Boolean
        Public Overrides Function ToString() As String
            If IsNull Then
                Return "Null"
            Else
                Return iValue.ToString
            End If
        End Function
    End Structure
    Public Structure DBstring
        Public sValue As String
        Public IsNull As Boolean
        Public Overrides Function ToString() As String
            If IsNull Then
                Return "Null"
            Else
                Return sValue
            End If
        End Function
    End Structure
    ''' <summary>
    ''' Clone returns a boxed copy; plain assignment of the structure already copies both fields.
    ''' </summary>
    Public Structure DBsingle : Implements System.ICloneable
        Public fValue As Single
        Public IsNull As Boolean
        Public Overrides Function ToString() As String
            If IsNull Then
                Return "Null"
            Else
                Return fValue.ToString
            End If
        End Function
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim lclsCopy As DBsingle

            lclsCopy.fValue = Me.fValue
            lclsCopy.IsNull = Me.IsNull
            Return lclsCopy
        End Function
    End Structure

    ' Search Filters.
    Public Enum FilterStyle
        ''' <summary>
        ''' Numbering starts at 1, so an unset eStyle (0) matches no member and is not skipped as
        ''' DoNot.
        ''' </summary>
        DoNot = 1
        Exact
        LikeExpression
        Containing
        Begining
        Between
    End Enum
    ''' <summary>
    ''' Which field is read follows eType: sValue for VarWChar, dStart and dEnd for DBTimeStamp,
    ''' uValue for Integer. A DBTimeStamp filter is applied only when sValue is also set.
    ''' </summary>
    Public Structure Filter
        Dim eStyle As FilterStyle
        Dim sColumnName As String
        Dim eType As System.Data.OleDb.OleDbType
        Dim sValue As String
        Dim dStart As Date
        Dim dEnd As Date
        Dim uValue As DBinteger
    End Structure

    ' * Constructor Parameters.
    Public Const csIDatabaseLocation As String = "iDatabaseLocation"
    Public Const csENoDatabaseSpecified As String = "eNoDb"
    ' * Constructor Exceptions.
    Public Const csEDatabaseNotFound As String = "eDbNotFound"
    Public Const csEDatabaseLocked As String = "eDbLocked"
    ' * Open Exceptions.
    Public Const csEDatabaseConnectFail As String = "eDbConnectFail"
    ' * Insert/Update Exceptions.
    Public Const csEDBInsertFail As String = "eDbInsertFail"
    Public Const csEDBUpdateFail As String = "eDbUpdateFail"
    ' * Rollback Exceptions.
    Public Const csERollbackFailed As String = "eDBError"
    ' * Odbc Exceptions.
    Public Const csEDatabaseError As String = "eDBError"
    ''' <summary>
    ''' Native Jet error numbers compared with OleDbError.NativeError in DbErrors.
    ''' </summary>
    Public Const ciELockedTable1 As Long = -534381846
    Public Const ciELockedTable2 As Long = -534250774
    Public Const ciEMissingTable1 As Long = -524420377
    Public Const csELockedTable As String = "eDbTabLocked"
    Public Const csEMissingTable As String = "eDbTabMissing"
    Public Const ciENullNotAllowed As Long = -541331061
    ' * Class Exceptions.
    Public Const csEClassSetup As String = "eClassSetup"
    Public Const csEComSetupNew As String = "eComSetupNew"
    Public Const csEComSetupProperty As String = "eComSetupProperty"
    ' Messages
    Public Const csINoRows As String = "iNoRows"

    ''' <summary>
    ''' Jet through OLE DB uses the ANSI % wildcard in LIKE, not the Access query *.
    ''' </summary>
    Public Const csWildCardZeroOrMore As String = "%"

    Private mdbConnection As System.Data.OleDb.OleDbConnection
    Private mdbErrors As System.Data.OleDb.OleDbErrorCollection

    Private msErrorMessage As String

    ' Database connection strings.
    Private msDBLocation As String
    Private msConnectionString As String

    Private mbChanged As Boolean
    Private meRecordStatus As RecordStatus
    Private miCount As Integer

    Public ReadOnly Property OleDBConnect() As System.Data.OleDb.OleDbConnection
        Get
            Return mdbConnection
        End Get
    End Property
    Public ReadOnly Property OleDBErrors() As System.Data.OleDb.OleDbErrorCollection
        Get
            Return mdbErrors
        End Get
    End Property
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return msErrorMessage
        End Get
    End Property
    Public Property DBLocation() As String
        Get
            Return msDBLocation
        End Get
        Set(ByVal Value As String)
            ' Setting the same path does nothing; a new path closes any open connection (State 0
            ' is Closed), rebuilds the Jet string and test-opens it, so a bad path throws here.
            If Value <> msDBLocation Then
                Try
                    If Not IsNothing(OleDBConnect) AndAlso OleDBConnect.State <> 0 Then Close()
                    msDBLocation = Value
                    ' The Jet 4.0 provider reads .mdb files and loads only in a 32-bit process.
                    msConnectionString = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source={0}", Value)
                    If IsNothing(mdbConnection) Then
                        mdbConnection = New OleDbConnection(msConnectionString)
                    Else
                        mdbConnection.ConnectionString = msConnectionString
                    End If
                    ' Check that it responds.
                    Open()
                    Close()
                Catch ex As Exception
                    ' Source names New because the constructor sets the path through this
                    ' property.
                    ex.Source = "OleDatabase:New"
                    Throw ex
                End Try
            End If
        End Set
    End Property
    Public ReadOnly Property ConnectionString() As String
        Get
            Return msConnectionString
        End Get
    End Property
    Public Property RecordState() As RecordStatus
        Get
            Return meRecordStatus
        End Get
        Set(ByVal Value As RecordStatus)
            meRecordStatus = Value
        End Set
    End Property
    Public Property Changed() As Boolean
        Get
            Return mbChanged
        End Get
        Set(ByVal Value As Boolean)
            If mbChanged <> Value Then
                mbChanged = Value
            End If
        End Set
    End Property

    ' /* Database Access Enumerations */
    Public Enum Mode
        Search = 1
        ListAll
        Maintanence
    End Enum
    Public Enum RecordStatus
        None = 1
        NewItem
        Existing
    End Enum

    ' *****************************************************************
    '  Description:    Constructor
    '
    '  Assumptions:    None
    '
    '  Parameters:     ByVal sDatabaseLocation As String
    '                  Database location and name.
    '
    '  Returns:        None
    '
    '  Throws:         ArgumentNullException
    '                  setup does not match requirements.
    ' *****************************************************************
    Sub New(ByVal sDBLocation As String)
        ' Len of Nothing is 0, so both Nothing and an empty path throw.
        If Len(sDBLocation) = 0 Then
            Throw New ArgumentNullException(csIDatabaseLocation, csENoDatabaseSpecified)
        End If
        ' Set and check properties.
        Me.DBLocation = sDBLocation
    End Sub

    ' *****************************************************************
    '  Description:    Open the Database
    '
    '  Assumptions:    Connection string is set.
    '
    '  Parameters:     None
    '
    '  Returns:        Boolean
    '
    '  Throws:         Database
    '                  DbConnection failed to connect.
    ' *****************************************************************
    Public Function Open() As Boolean
        ' OleDbConnection.Open throws on an already open connection, so the state is checked
        ' first.
        If mdbConnection.State <> ConnectionState.Open Then mdbConnection.Open()
    End Function

    ' *****************************************************************
    '  Description:    Close the Database
    '
    '  Assumptions:    Connection string is set.
    '                  Database connection is open.
    '
    '  Parameters:     None
    '
    '  Returns:        Boolean
    '
    '  Throws:         None
    ' *****************************************************************
    Public Function Close() As Boolean
        ' State converts to Boolean; any state other than Closed (0) counts as open.
        If mdbConnection.State Then mdbConnection.Close()
    End Function

    ' *****************************************************************
    '  Description:    Clear the entire contents of the object.
    '
    ' *****************************************************************
    Public Sub Clear()
        ' Only the flags reset; the connection and path stay as they are.
        Changed = False
        RecordState = RecordStatus.None
    End Sub

    ' *****************************************************************
    '  Description:    Counts all entries.
    '
    '  Assumptions:    SQL string set up for count in command overridden
    '                  in inheriting classes.
    '
    '  Parameters:     ByRef dbComCount(I/O) - The SQL count command.
    '                  OleDbCommand
    '                  SQL command object to be reusuable with open
    '                  connection.
    '
    '  Returns:        Integer
    '                  Number of rows returned.
    '
    '  Throws:         None
    ' *****************************************************************
    Public Function Count(ByRef dbComCount As OleDbCommand) As Integer
        ' The command must return the count in its first column. The connection is opened
        ' directly, so it must be closed on entry, and it is closed again on exit.
        Dim dbRead As System.Data.OleDb.OleDbDataReader

        dbRead = Nothing

        Try
            OleDBConnect.Open()

            ' Set up data link.
            dbComCount.Connection = OleDBConnect
            ' Count Sql statement.
            dbRead = dbComCount.ExecuteReader
            If dbRead.HasRows Then
                ' Every row is read and the last non-null first column wins; all-null rows leave
                ' the result 0.
                While dbRead.Read
                    Try
                        If Not IsDBNull(dbRead(0)) Then
                            ' DirectCast needs the value boxed as an Integer exactly; any other
                            ' numeric type throws InvalidCastException.
                            Count = DirectCast(dbRead(0), Integer)
                        End If
                    Catch ex As Exception
                        ex.Source = "GetTestCount:" & ex.Source
                        Throw ex
                    End Try
                End While
            Else
                Count = 0
            End If
        Catch ex As Exception
            ex.Source = "OleDatabase:GetCount:" & ex.Source
            Throw ex
        Finally
            If dbRead IsNot Nothing Then dbRead.Close()
            OleDBConnect.Close()
        End Try
    End Function

    ' *****************************************************************
    '  Description:    Handles thrown exceptions.
    '
    '  Assumptions:    None
    '
    '  Parameters:     ByVal ex As Exception
    '                  Possible database exception thrown.
    '                  ByRef psError As String
    '                  The database error message, can be used instead
    '                  of traversing the returned Database error
    '                  collection - ErrorTexts()
    '
    '  Returns:        Boolean
    '                  True if a database exception was caught.
    '
    '  Throws:         None
    ' *****************************************************************
    Public Function DbErrors(ByVal ex As Exception) As Boolean
        ' Returns True for any OleDbException; any other exception fails the cast and returns
        ' False, leaving ErrorMessage unchanged.
        Dim dbExcept As OleDbException
        Dim iError As Integer

        Try
            If Not IsNothing(ex) Then
                Try
                    dbExcept = CType(ex, OleDbException)
                    DbErrors = True
                    mdbErrors = dbExcept.Errors
                    ' A locked or missing table stops the scan with a resource key; otherwise each
                    ' error overwrites the text, so the last error's details remain.
                    For iError = 0 To dbExcept.Errors.Count - 1
                        Select Case dbExcept.Errors(iError).NativeError
                            Case ciELockedTable1, ciELockedTable2
                                msErrorMessage = csELockedTable
                                Exit For
                            Case ciEMissingTable1
                                msErrorMessage = csEMissingTable
                                Exit For
                            Case Else
                                msErrorMessage = "Index #" & iError.ToString() & vbCrLf _
                                        & "Message: " & dbExcept.Errors(iError).Message & vbCrLf _
                                        & "Native: " & dbExcept.Errors(iError).NativeError.ToString() & vbCrLf _
                                        & "Source: " & dbExcept.Errors(iError).Source & vbCrLf _
                                        & "SQL: " & dbExcept.Errors(iError).SQLState
                        End Select
                    Next
                Catch ex2 As Exception
                    DbErrors = False
                End Try
            Else
                DbErrors = False
            End If
        Catch exAll As Exception
            DbErrors = False
            Throw exAll
        End Try
    End Function

    ''' <summary>
    ''' Same mapping as the instance method, but writes only psError, which is left unchanged when
    ''' the result is False.
    ''' </summary>
    Public Shared Function DbErrors(ByVal ex As Exception, ByRef psError As String) As Boolean
        Dim dbExcept As OleDbException
        Dim iError As Integer

        Try
            If Not IsNothing(ex) Then
                Try
                    dbExcept = CType(ex, OleDbException)
                    DbErrors = True
                    For iError = 0 To dbExcept.Errors.Count - 1
                        Select Case dbExcept.Errors(iError).NativeError
                            Case ciELockedTable1, ciELockedTable2
                                psError = csELockedTable
                                Exit For
                            Case ciEMissingTable1
                                psError = csEMissingTable
                                Exit For
                            Case Else
                                psError = "Index #" & iError.ToString() & vbCrLf _
                                        & "Message: " & dbExcept.Errors(iError).Message & vbCrLf _
                                        & "Native: " & dbExcept.Errors(iError).NativeError.ToString() & vbCrLf _
                                        & "Source: " & dbExcept.Errors(iError).Source & vbCrLf _
                                        & "SQL: " & dbExcept.Errors(iError).SQLState
                        End Select
                    Next
                Catch ex2 As Exception
                    DbErrors = False
                End Try
            Else
                DbErrors = False
            End If
        Catch exAll As Exception
            DbErrors = False
            Throw exAll
        End Try
    End Function

    ' *****************************************************************
    '  Description:    Build the SQL and add parameters according to the
    '                  search filter array passed.
    '
    '  Assumptions:    1) A basic SQL select statment is already built.
    '                  e.g. "select TEST_NAME, TEST_CODE from DYNO where..."
    '                  with possible sorting clauses "...order by TEST_NAME"
    '
    '  Parameters:     ByRef dbComSQL(I/O) - The SQL command to build.
    '                  OleDbCommand
    '                  SQL command object to be reusuable with open
    '                  connection.
    '                  ByRef uFilter() - Array of Filters.
    '                  Optional.
    '                  Array of search filters, adds the suitable part
    '                  to the WHERE clause.
    '                  SearchFilter
    '                  Search Filter structure.
    '
    '  Returns:        Nothing
    '
    '  Throws:         None
    ' *****************************************************************
    Public Shared Sub BuildSql(ByRef dbComSQL As OleDbCommand, ByVal uFilter() As Filter)
        Dim iFilters As Integer
        Dim sSql As String
        Dim iInsertLoc As Integer
        Dim sFilter As String
        Dim sJoin As String
        Dim sComparer As String
        Dim lsFilterVal As String

        lsFilterVal = String.Empty

        If Not IsNothing(dbComSQL) Then
            ' Locate the point to insert the filter.
            sSql = dbComSQL.CommandText

            ' InStr is 1-based and returns 0 when absent; GROUP BY is looked for first since it
            ' precedes ORDER BY.
            iInsertLoc = InStr(sSql.ToLower, "group by")
            If iInsertLoc = 0 Then iInsertLoc = InStr(sSql.ToLower, "order by")
            If iInsertLoc = 0 Then
                ' With neither clause the filter is appended, so the base SQL must then end in a
                ' space or the join word runs into it.
                iInsertLoc = sSql.Length
            Else
                ' Converts to the 0-based Insert index: in "select * from T order by A", InStr
                ' gives 17 and the filter goes in at 16, before "order".
                iInsertLoc = iInsertLoc - 1
            End If

            ' Add filter part of Sql statement if there is a filter.
            If Not IsNothing(uFilter) Then
                For iFilters = 0 To uFilter.Length - 1
                    If uFilter(iFilters).eStyle = FilterStyle.DoNot Then Continue For
                    ' And binds tighter than OrElse, so each type is paired with its own value
                    ' test. A Nothing or empty sValue equals Nothing and skips the filter; other
                    ' eTypes are ignored.
                    If (uFilter(iFilters).eType = OleDbType.VarWChar) And (uFilter(iFilters).sValue <> Nothing) OrElse (uFilter(iFilters).eType = OleDbType.DBTimeStamp) And (uFilter(iFilters).sValue <> Nothing) OrElse (uFilter(iFilters).eType = OleDbType.Integer) And (Not uFilter(iFilters).uValue.IsNull) Then
                        ' The join word follows the parameter count, so a base SQL with its own
                        ' WHERE must already carry a parameter, and one without must carry none.
                        If dbComSQL.Parameters.Count > 0 Then
                            sJoin = "and"
                        Else
                            sJoin = "where"
                        End If
                        ' Placeholders bind by position, one per parameter: Between emits two, and
                        ' only DBTimeStamp adds two parameters, so the two go together.
                        If uFilter(iFilters).eStyle = FilterStyle.Between Then
                            sFilter = String.Format("{0} {1} between ? and ? ", sJoin, uFilter(iFilters).sColumnName)
                        Else
                            If uFilter(iFilters).eStyle = FilterStyle.Exact Then
                                sComparer = "="
                                sFilter = String.Format("{0} {1} {2} ? ", sJoin, uFilter(iFilters).sColumnName, sComparer)
                            Else
                                sComparer = "like"
                                ' Non-exact styles lower-case the column, and the values below are
                                ' lower-cased too, so those matches ignore case.
                                sFilter = String.Format("{0} lcase({1}) {2} ? ", sJoin, uFilter(iFilters).sColumnName, sComparer)
                            End If
                        End If
                        sSql = sSql.Insert(iInsertLoc, sFilter)
                        ' Moving the insert point past the new text keeps filters, and so
                        ' placeholders, in array order.
                        iInsertLoc = iInsertLoc + sFilter.Length

                        Select Case uFilter(iFilters).eType
                            Case OleDbType.DBTimeStamp
                                ' OleDb binds ? by position; the From and To names are labels
                                ' only.
                                dbComSQL.Parameters.Add(New OleDbParameter("From" & uFilter(iFilters).sColumnName, uFilter(iFilters).eType, 0, System.Data.ParameterDirection.Input, False, 0, 0, uFilter(iFilters).sColumnName, System.Data.DataRowVersion.Original, uFilter(iFilters).dStart))
                                dbComSQL.Parameters.Add(New OleDbParameter("To" & uFilter(iFilters).sColumnName, uFilter(iFilters).eType, 0, System.Data.ParameterDirection.Input, False, 0, 0, uFilter(iFilters).sColumnName, System.Data.DataRowVersion.Original, uFilter(iFilters).dEnd))
                            Case OleDbType.Integer
                                dbComSQL.Parameters.Add(New OleDbParameter(uFilter(iFilters).sColumnName, uFilter(iFilters).eType, 0, System.Data.ParameterDirection.Input, False, 0, 0, uFilter(iFilters).sColumnName, System.Data.DataRowVersion.Original, uFilter(iFilters).uValue.iValue))
                            Case OleDbType.VarWChar
                                Select Case uFilter(iFilters).eStyle
                                    Case FilterStyle.Containing
                                        ' Containing wraps the value: "Abc" becomes "%abc%";
                                        ' Begining gives "abc%".
                                        lsFilterVal = csWildCardZeroOrMore & LCase(uFilter(iFilters).sValue) & csWildCardZeroOrMore
                                    Case FilterStyle.Begining
                                        lsFilterVal = LCase(uFilter(iFilters).sValue) & csWildCardZeroOrMore
                                    Case FilterStyle.Exact, FilterStyle.LikeExpression
                                        lsFilterVal = LCase(uFilter(iFilters).sValue)
                                End Select
                                dbComSQL.Parameters.Add(New OleDbParameter(uFilter(iFilters).sColumnName, uFilter(iFilters).eType, 0, System.Data.ParameterDirection.Input, False, 0, 0, uFilter(iFilters).sColumnName, System.Data.DataRowVersion.Original, lsFilterVal))
                        End Select
                    End If
                Next
            End If

            dbComSQL.CommandText = sSql
        End If
    End Sub

    ' *****************************************************************
    '  Description:    Adds a parameter to the SQL command.
    '                  Overriden database type parameters
    '
    '  Assumptions:    None
    '
    '  Parameters:     ByRef pdbCom(I/O) - SQL command to have a parameter
    '                  added.
    '                  ByVal iParamNo As Integer
    '                  The index of the parameter, matches the parameter
    '                  index.
    '                  ByVal uParam As DBinteger,
    '                  The variable to be parametised.
    '                  ByVal fParam As Single,
    '                  The variable to be parametised.
    '
    '  Returns:        Nothing
    '
    '  Throws:         None
    ' *****************************************************************
    Protected Friend Sub AddParameter(ByRef pdbCom As OleDbCommand, ByVal iParamNo As Integer, ByVal sParam As String)
        ' The parameter at iParamNo must already exist on the command; only its Value is set.
        ' Nothing or an empty string is stored as DBNull.
        If Len(sParam) = 0 Then
            pdbCom.Parameters.Item(iParamNo).Value = DBNull.Value
        Else
            pdbCom.Parameters.Item(iParamNo).Value = sParam
        End If
    End Sub
    Protected Friend Sub AddParameter(ByRef pdbCom As OleDbCommand, ByVal iParamNo As Integer, ByVal uParam As DBinteger)
        If uParam.IsNull Then
            pdbCom.Parameters.Item(iParamNo).Value = DBNull.Value
        Else
            pdbCom.Parameters.Item(iParamNo).Value = uParam.iValue
        End If
    End Sub
    Protected Friend Sub AddParameter(ByRef pdbCom As OleDbCommand, ByVal iParamNo As Integer, ByVal uParam As DBsingle)
        If uParam.IsNull Then
            pdbCom.Parameters.Item(iParamNo).Value = DBNull.Value
        Else
            pdbCom.Parameters.Item(iParamNo).Value = uParam.fValue
        End If
    End Sub
    Protected Friend Sub AddParameter(ByRef pdbCom As OleDbCommand, ByVal iParamNo As Integer, ByVal dParam As Date)
        If dParam <> Date.MinValue Then
            pdbCom.Parameters.Item(iParamNo).Value = dParam
        Else
            pdbCom.Parameters.Item(iParamNo).Value = DBNull.Value
        End If
    End Sub
    ''' <summary>
    ''' A zero Single is stored as DBNull, so a real zero needs the DBsingle overload.
    ''' </summary>
    Protected Friend Sub AddParameter(ByRef pdbCom As OleDbCommand, ByVal iParamNo As Integer, ByVal fParam As Single)
        If fParam = 0 Then
            pdbCom.Parameters.Item(iParamNo).Value = DBNull.Value
        Else
            pdbCom.Parameters.Item(iParamNo).Value = fParam
        End If
    End Sub

    ' *****************************************************************
    '  Description:    Adds the form UI value to the variable, handling
    '                  non-entered, so called, "NULL" values.
    '                  Overriden type parameters
    '
    '  Assumptions:    None
    '
    '  Parameters:     ByRef pVariable(I/O)
    '                  The DB structure variable to have the form
    '                  value assigned.
    '                  The variable to have the form value assigned.
    '                  ByVal sValue As String,
    '                  The UI form value to be assigned to the variable.
    '
    '  Returns:        Nothing
    '
    '  Throws:         None
    ' *****************************************************************
    Public Shared Sub GetFormValue(ByRef pfVariable As Single, ByVal sValue As String)
        ' A non-numeric entry becomes 0, which AddParameter for Single then stores as DBNull.
        ' IsNumeric and CSng follow the current culture.
        If IsNumeric(sValue) Then
            pfVariable = CSng(sValue)
        Else
            pfVariable = Nothing
        End If
    End Sub
    Public Shared Sub GetFormValue(ByRef puVariable As DBinteger, ByVal sValue As String)
        If IsNumeric(sValue) Then
            ' CInt rounds half to even: "2.5" gives 2, "3.5" gives 4; text beyond the Integer
            ' range throws OverflowException.
            puVariable.iValue = CInt(sValue)
            puVariable.IsNull = False
        Else
            ' On a null entry iValue keeps its earlier value; only the flag marks it absent.
            puVariable.IsNull = True
        End If
    End Sub
    Public Shared Sub GetFormValue(ByRef puVariable As DBsingle, ByVal sValue As String)
        If IsNumeric(sValue) Then
            puVariable.fValue = CSng(sValue)
            puVariable.IsNull = False
        Else
            puVariable.IsNull = True
        End If
    End Sub

    ' *****************************************************************
    '  Description:    Gets the UI form value from the variable, handling
    '                  non-entered, so called, "NULL" values.
    '                  Overriden type parameters
    '
    '  Assumptions:    None
    '
    '  Parameters:     ByVal puVariable As DBsingle
    '                  The DB structure variable to have the UI form
    '                  value added from.
    '
    '  Returns:        String
    '                  The UI form value represented by the variable.
    '
    '  Throws:         None
    ' *****************************************************************
    Public Shared Function PutFormValue(ByVal puVariable As DBinteger) As String
        ' Null gives Nothing, so the form shows an empty field rather than the "Null" that
        ' ToString gives.
        If puVariable.IsNull Then Return Nothing Else Return puVariable.iValue.ToString
    End Function
    Public Shared Function PutFormValue(ByVal puVariable As DBsingle) As String
        If puVariable.IsNull Then Return Nothing Else Return puVariable.fValue.ToString
    End Function

    ' *****************************************************************
    '  Description:    Adds the reader value to the variable, handling 
    '                  non-assigned, so called, "NULL" values.
    '                  Overriden type parameters
    '
    '  Assumptions:    None
    '
    '  Parameters:     ByRef puVariable(I/O)
    '                  The DB structure variable to have the reader
    '                  value assigned.
    '                  ByRef dbReader As OleDbDataReader,
    '                  The open(ed) Db reader to be read from.
    '                  ByVal iColumn As Integer,
    '                  The index of the column to be read.
    '
    '  Returns:        Nothing
    '
    '  Throws:         None
    ' *****************************************************************
    Public Shared Sub GetReaderValue(ByRef puVariable As DBinteger, ByRef dbReader As OleDbDataReader, ByVal iColumn As Integer)
        ' DBNull is tested first because CInt of DBNull throws; on null iValue keeps its earlier
        ' value.
        puVariable.IsNull = IsDBNull(dbReader(iColumn))
        If Not puVariable.IsNull Then puVariable.iValue = CInt(dbReader(iColumn))
    End Sub

End Class

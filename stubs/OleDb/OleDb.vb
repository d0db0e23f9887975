' Stand-in for System.Data.OleDb with the Microsoft Jet 4.0 provider (the Access .mdb database),
' which Mono does not implement. This is the Visual Basic copy, compiled into DynaTest:
' a type compiled in the project wins over the framework's type of the same name. It holds only
' the members DynaTest calls and hands every call on to SQLite through Mono.Data.Sqlite;
' "Data Source=X.mdb" opens X.mdb as a SQLite file. JetSql rewrites the Jet-only SQL that DynaTest
' issues; [brackets], LONGTEXT, TINYINT, ALTER TABLE ... ADD without COLUMN and parenthesised
' LEFT JOINs are SQLite syntax as they stand. Values are bound as the parameter's OleDbType
' asks, and integers come back as Jet's 32-bit Integer.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Double] = 5
        [Single] = 4
        [Integer] = 3
        [Date] = 7
        DBTimeStamp = 135
        VarWChar = 202
        LongVarWChar = 203
    End Enum

    Public Class OleDbConnection
        Inherits DbConnection

        Private msConnectionString As String
        Private mcnSqlite As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sConnectionString As String)
            ConnectionString = sConnectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return msConnectionString
            End Get
            Set(ByVal Value As String)
                ' Provider and User ID are Jet's; only the file is kept. Backslash paths are
                ' mended here, since SQLite opens the file natively.
                Dim csbJet As New DbConnectionStringBuilder With {.ConnectionString = Value}
                Dim sFile As String = CStr(csbJet("Data Source")).Replace("\"c, IO.Path.DirectorySeparatorChar)
                ' Setting a new connection string here closes and drops any open SQLite connection
                ' without a word. The real OleDbConnection throws InvalidOperationException when
                ' the string is changed while the connection is open.
                If mcnSqlite IsNot Nothing Then mcnSqlite.Dispose()
                ' Jet cannot open a file that is not there, so neither may SQLite create one.
                mcnSqlite = New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = sFile, .FailIfMissing = True}.ConnectionString)
                msConnectionString = Value
            End Set
        End Property

        Friend ReadOnly Property Sqlite As SqliteConnection
            Get
                Return mcnSqlite
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return If(mcnSqlite Is Nothing, ConnectionState.Closed, mcnSqlite.State)
            End Get
        End Property

        Public Overrides Sub Open()
            Try
                ' Before any connection string is set, mcnSqlite is Nothing, so this stub throws
                ' NullReferenceException. The real class throws InvalidOperationException for a
                ' connection string that has not been set.
                mcnSqlite.Open()
            Catch ex As SqliteException
                Throw New OleDbException(ex)
            End Try
        End Sub

        Public Overrides Sub Close()
            If mcnSqlite IsNot Nothing Then mcnSqlite.Close()
        End Sub

        Public Shadows Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Me)
        End Function

        ''' <summary>
        ''' The isolation level is ignored in this stub, and SQLite's own default is used. The real
        ''' OleDbConnection hands the requested level to the provider.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Return BeginTransaction()
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand() With {.Connection = Me}
        End Function

        Public Overrides ReadOnly Property Database As String
            Get
                Return String.Empty
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return mcnSqlite.DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return mcnSqlite.ServerVersion
            End Get
        End Property

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso mcnSqlite IsNot Nothing Then mcnSqlite.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class OleDbTransaction
        Inherits DbTransaction

        Private ReadOnly mcnConnection As OleDbConnection
        Private ReadOnly mtrSqlite As SqliteTransaction

        Friend Sub New(ByVal cnConnection As OleDbConnection)
            mcnConnection = cnConnection
            Try
                mtrSqlite = cnConnection.Sqlite.BeginTransaction()
            Catch ex As SqliteException
                Throw New OleDbException(ex)
            End Try
        End Sub

        Friend ReadOnly Property Sqlite As SqliteTransaction
            Get
                Return mtrSqlite
            End Get
        End Property

        ''' <summary>
        ''' Nothing once the transaction has been committed or rolled back, or its connection closed.
        ''' </summary>
        Public Shadows ReadOnly Property Connection As OleDbConnection
            Get
                Return If(mtrSqlite.Connection Is Nothing OrElse mcnConnection.State = ConnectionState.Closed, Nothing, mcnConnection)
            End Get
        End Property

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return Connection
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return mtrSqlite.IsolationLevel
            End Get
        End Property

        Public Overrides Sub Commit()
            Try
                mtrSqlite.Commit()
            Catch ex As SqliteException
                Throw New OleDbException(ex)
            End Try
        End Sub

        Public Overrides Sub Rollback()
            Try
                mtrSqlite.Rollback()
            Catch ex As SqliteException
                Throw New OleDbException(ex)
            End Try
        End Sub
    End Class

    Public Class OleDbCommand
        Inherits DbCommand

        Private msCommandText As String
        Private mcnConnection As OleDbConnection
        Private mtrTransaction As OleDbTransaction
        Private ReadOnly mdbParameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sCommandText As String)
            msCommandText = sCommandText
        End Sub

        Public Overrides Property CommandText As String
            Get
                Return msCommandText
            End Get
            Set(ByVal Value As String)
                msCommandText = Value
            End Set
        End Property

        Public Shadows Property Connection As OleDbConnection
            Get
                Return mcnConnection
            End Get
            Set(ByVal Value As OleDbConnection)
                mcnConnection = Value
            End Set
        End Property

        Public Shadows Property Transaction As OleDbTransaction
            Get
                Return mtrTransaction
            End Get
            Set(ByVal Value As OleDbTransaction)
                mtrTransaction = Value
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return mdbParameters
            End Get
        End Property

        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return DirectCast(ExecuteDbDataReader(CommandBehavior.Default), OleDbDataReader)
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Dim cmdSqlite As SqliteCommand = NewSqliteCommand()
            Try
                Return New OleDbDataReader(cmdSqlite, cmdSqlite.ExecuteReader(behavior))
            Catch ex As SqliteException
                cmdSqlite.Dispose()
                Throw New OleDbException(ex)
            End Try
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using cmdSqlite As SqliteCommand = NewSqliteCommand()
                Try
                    Return cmdSqlite.ExecuteNonQuery()
                Catch ex As SqliteException
                    Throw New OleDbException(ex)
                End Try
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using drRead As OleDbDataReader = ExecuteReader()
                Return If(drRead.Read() AndAlso drRead.FieldCount > 0, drRead(0), Nothing)
            End Using
        End Function

        ''' <summary>
        ''' A SQLite command for one execution: the text in SQLite's dialect, each "?" bound by
        ''' position to the parameter at the same index; parameters past the last "?" are unused.
        ''' </summary>
        Private Function NewSqliteCommand() As SqliteCommand
            If mcnConnection Is Nothing OrElse mcnConnection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException("OleDbCommand needs an open Connection.")
            End If
            Dim cmdSqlite As SqliteCommand = mcnConnection.Sqlite.CreateCommand()
            Dim iMarker As Integer = 0
            cmdSqlite.CommandText = Regex.Replace(JetSql.ToSqlite(msCommandText), "'[^']*'|""[^""]*""|\?",
                Function(mPart As Match)
                    If mPart.Value <> "?" Then Return mPart.Value
                    iMarker += 1
                    Return "@p" & (iMarker - 1).ToString()
                End Function)
            If iMarker > mdbParameters.Count Then
                cmdSqlite.Dispose()
                Throw New OleDbException("No value given for one or more required parameters.", -1)
            End If
            For iParam As Integer = 0 To iMarker - 1
                cmdSqlite.Parameters.Add(New SqliteParameter("@p" & iParam.ToString(), mdbParameters(iParam).SqliteValue()))
            Next
            If mtrTransaction IsNot Nothing Then cmdSqlite.Transaction = mtrTransaction.Sqlite
            Return cmdSqlite
        End Function

        ''' <summary>
        ''' The timeout defaults to 0 here and is never applied to the SQLite command. The real
        ''' OleDbCommand defaults to 30 seconds.
        ''' </summary>
        Public Overrides Property CommandTimeout As Integer
        ''' <summary>
        ''' Any CommandType is kept, but the text is always run as SQL. In the real class,
        ''' StoredProcedure and TableDirect change how CommandText is read.
        ''' </summary>
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean

        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.Both

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return mcnConnection
            End Get
            Set(ByVal Value As DbConnection)
                mcnConnection = DirectCast(Value, OleDbConnection)
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return mtrTransaction
            End Get
            Set(ByVal Value As DbTransaction)
                mtrTransaction = DirectCast(Value, OleDbTransaction)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return mdbParameters
            End Get
        End Property

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        ''' <summary>
        ''' Cancel does nothing in this stub, so a running statement goes on to its end. The real
        ''' class asks the provider to cancel it.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        ''' <summary>
        ''' Prepare does nothing here; each execution builds a fresh SQLite command in
        ''' NewSqliteCommand.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub
    End Class

    ''' <summary>
    ''' The Jet SQL that DynaTest issues, in SQLite's dialect.
    ''' </summary>
    Friend NotInheritable Class JetSql
        Public Shared Function ToSqlite(ByVal sSql As String) As String
            sSql = Regex.Replace(sSql, "\bnow\s*\(\s*\)", "datetime('now','localtime')", RegexOptions.IgnoreCase)
            sSql = Regex.Replace(sSql, "\blcase\s*\(", "lower(", RegexOptions.IgnoreCase)
            sSql = Regex.Replace(sSql, "@@IDENTITY", "last_insert_rowid()", RegexOptions.IgnoreCase)
            ' DROP INDEX i ON t: SQLite index names are unique in the file, so the table goes.
            sSql = Regex.Replace(sSql, "^(\s*DROP\s+INDEX\s+\S+)\s+ON\s+\S+", "$1", RegexOptions.IgnoreCase)
            ' Jet sorts a union by an ORDER BY written before UNION; SQLite wants it at the end.
            Return Regex.Replace(sSql, "^(.*?)\s+(ORDER\s+BY\s+[^()]+?)\s+(UNION\s.*?)\s*;?\s*$", "$1 $3 $2",
                                 RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End Function
    End Class

    Public Class OleDbParameter
        Inherits DbParameter

        Private meOleDbType As OleDbType = OleDbType.VarWChar

        Public Sub New()
        End Sub

        Public Sub New(ByVal sName As String, ByVal eDataType As OleDbType)
            ParameterName = sName
            OleDbType = eDataType
        End Sub

        Public Sub New(ByVal sName As String, ByVal eDataType As OleDbType, ByVal iSize As Integer, ByVal sSourceColumn As String)
            Me.New(sName, eDataType)
            Size = iSize
            SourceColumn = sSourceColumn
        End Sub

        Public Sub New(ByVal sName As String, ByVal eDataType As OleDbType, ByVal iSize As Integer,
                       ByVal eDirection As ParameterDirection, ByVal bIsNullable As Boolean,
                       ByVal bytPrecision As Byte, ByVal bytScale As Byte, ByVal sSourceColumn As String,
                       ByVal eSourceVersion As DataRowVersion, ByVal objValue As Object)
            Me.New(sName, eDataType, iSize, sSourceColumn)
            Direction = eDirection
            IsNullable = bIsNullable
            Precision = bytPrecision
            Scale = bytScale
            SourceVersion = eSourceVersion
            Value = objValue
        End Sub

        Public Property OleDbType As OleDbType
            Get
                Return meOleDbType
            End Get
            Set(ByVal Value As OleDbType)
                meOleDbType = Value
            End Set
        End Property

        ''' <summary>
        ''' The value as Jet would take it for the parameter's type; dates as SQLite date text.
        ''' </summary>
        Friend Function SqliteValue() As Object
            If Value Is Nothing OrElse IsDBNull(Value) Then Return DBNull.Value
            Select Case meOleDbType
                Case OleDbType.Integer : Return Convert.ToInt32(Value)
                Case OleDbType.Single : Return Convert.ToSingle(Value)
                Case OleDbType.Double : Return Convert.ToDouble(Value)
                Case OleDbType.Date, OleDbType.DBTimeStamp
                    Return Convert.ToDateTime(Value).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                Case Else : Return Convert.ToString(Value)
            End Select
        End Function

        Public Overrides Property DbType As DbType
            Get
                Select Case meOleDbType
                    Case OleDbType.Integer : Return DbType.Int32
                    Case OleDbType.Single : Return DbType.Single
                    Case OleDbType.Double : Return DbType.Double
                    Case OleDbType.Date, OleDbType.DBTimeStamp : Return DbType.DateTime
                    Case Else : Return DbType.String
                End Select
            End Get
            Set(ByVal Value As DbType)
                ' Setting DbType always throws in this stub. The real OleDbParameter accepts a
                ' DbType and maps it to the matching OleDbType.
                Throw New NotSupportedException()
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            meOleDbType = OleDbType.VarWChar
        End Sub

        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly mlstItems As New List(Of OleDbParameter)

        Friend Sub New()
        End Sub

        Public Overloads Function Add(ByVal dbParameter As OleDbParameter) As OleDbParameter
            mlstItems.Add(dbParameter)
            Return dbParameter
        End Function

        Default Public Shadows Property Item(ByVal iIndex As Integer) As OleDbParameter
            Get
                Return mlstItems(iIndex)
            End Get
            Set(ByVal Value As OleDbParameter)
                mlstItems(iIndex) = Value
            End Set
        End Property

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return mlstItems.Count
            End Get
        End Property

        Public Overrides Sub Clear()
            mlstItems.Clear()
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return mlstItems.GetEnumerator()
        End Function

        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            Return mlstItems.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Protected Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return mlstItems(index)
        End Function

        Protected Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            ' A name that is not in the list gives IndexOf -1, so this stub throws
            ' ArgumentOutOfRangeException. The real collection throws IndexOutOfRangeException for
            ' an unknown parameter name, as it also does in RemoveAt by name.
            Return mlstItems(IndexOf(parameterName))
        End Function

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            ' A parameter of Nothing is accepted here and stored as an empty slot; the typed Add
            ' above does the same. The real collection throws ArgumentNullException for it.
            mlstItems.Add(DirectCast(value, OleDbParameter))
            Return mlstItems.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each objValue As Object In values
                Add(objValue)
            Next
        End Sub

        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return mlstItems.Contains(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            DirectCast(mlstItems, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return mlstItems.IndexOf(TryCast(value, OleDbParameter))
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            mlstItems.Insert(index, DirectCast(value, OleDbParameter))
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            mlstItems.Remove(DirectCast(value, OleDbParameter))
        End Sub

        Public Overrides Sub RemoveAt(ByVal index As Integer)
            mlstItems.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            mlstItems.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            mlstItems(index) = DirectCast(value, OleDbParameter)
        End Sub

        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            mlstItems(IndexOf(parameterName)) = DirectCast(value, OleDbParameter)
        End Sub

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return mlstItems
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Reads a SQLite result as Jet gives it: SQLite's 64-bit integers come back as Integer.
    ''' </summary>
    Public Class OleDbDataReader
        Inherits DbDataReader

        Private ReadOnly mcmdSqlite As SqliteCommand
        Private ReadOnly mdrSqlite As SqliteDataReader

        Friend Sub New(ByVal cmdSqlite As SqliteCommand, ByVal drSqlite As SqliteDataReader)
            mcmdSqlite = cmdSqlite
            mdrSqlite = drSqlite
        End Sub

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Dim objValue As Object = mdrSqlite.GetValue(ordinal)
            If TypeOf objValue Is Long AndAlso CLng(objValue) >= Integer.MinValue AndAlso CLng(objValue) <= Integer.MaxValue Then
                Return CInt(CLng(objValue))
            End If
            Return objValue
        End Function

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Dim tType As Type = mdrSqlite.GetFieldType(ordinal)
            Return If(tType Is GetType(Long), GetType(Integer), tType)
        End Function

        Public Overrides Function GetValues(ByVal values As Object()) As Integer
            Dim iCount As Integer = Math.Min(values.Length, FieldCount)
            For iField As Integer = 0 To iCount - 1
                values(iField) = GetValue(iField)
            Next
            Return iCount
        End Function

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function Read() As Boolean
            Try
                Return mdrSqlite.Read()
            Catch ex As SqliteException
                Throw New OleDbException(ex)
            End Try
        End Function

        Public Overrides Sub Close()
            mdrSqlite.Close()
            mcmdSqlite.Dispose()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return mdrSqlite.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return mdrSqlite.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return mdrSqlite.RecordsAffected
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return mdrSqlite.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides Function NextResult() As Boolean
            ' A SQLite failure in NextResult reaches the caller as SqliteException, not as
            ' OleDbException as it does from Read.
            Return mdrSqlite.NextResult()
        End Function

        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return mdrSqlite.GetName(ordinal)
        End Function

        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return mdrSqlite.GetOrdinal(name)
        End Function

        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            ' This stub gives the .NET type name, e.g. "Int32" for a SQLite integer. The real
            ' reader gives the OLE DB type name such as "DBTYPE_I4".
            Return GetFieldType(ordinal).Name
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Return mdrSqlite.GetSchemaTable()
        End Function

        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return mdrSqlite.IsDBNull(ordinal)
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            ' These typed getters convert whatever the column holds, so a text "12" read with
            ' GetInt32 gives 12. The real reader throws InvalidCastException when the column is
            ' not already of the asked type.
            Return Convert.ToBoolean(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return Convert.ToChar(GetValue(ordinal))
        End Function

        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As DateTime
            Return Convert.ToDateTime(GetValue(ordinal), Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return mdrSqlite.GetGuid(ordinal)
        End Function

        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return Convert.ToString(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Byte(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mdrSqlite.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer As Char(), ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mdrSqlite.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
    End Class

    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Sub New()
        End Sub

        Public Sub New(ByVal dbSelectCommand As OleDbCommand)
            SelectCommand = dbSelectCommand
        End Sub

        Public Shadows Property SelectCommand As OleDbCommand
            Get
                Return DirectCast(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(ByVal Value As OleDbCommand)
                MyBase.SelectCommand = Value
            End Set
        End Property

        Public Shadows Property InsertCommand As OleDbCommand
            Get
                Return DirectCast(MyBase.InsertCommand, OleDbCommand)
            End Get
            Set(ByVal Value As OleDbCommand)
                MyBase.InsertCommand = Value
            End Set
        End Property

        Public Shadows Property UpdateCommand As OleDbCommand
            Get
                Return DirectCast(MyBase.UpdateCommand, OleDbCommand)
            End Get
            Set(ByVal Value As OleDbCommand)
                MyBase.UpdateCommand = Value
            End Set
        End Property

        Public Shadows Property DeleteCommand As OleDbCommand
            Get
                Return DirectCast(MyBase.DeleteCommand, OleDbCommand)
            End Get
            Set(ByVal Value As OleDbCommand)
                MyBase.DeleteCommand = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A SQLite failure reported as Jet reports it; a missing or locked table carries Jet's native
    ''' error number for it.
    ''' </summary>
    Public NotInheritable Class OleDbException
        Inherits DbException

        Private ReadOnly mdbErrors As OleDbErrorCollection

        Friend Sub New(ByVal sMessage As String, ByVal iNativeError As Integer, Optional ByVal exInner As Exception = Nothing)
            MyBase.New(sMessage, exInner)
            Source = "Microsoft JET Database Engine"
            mdbErrors = New OleDbErrorCollection(New OleDbError(sMessage, iNativeError, Source))
        End Sub

        Friend Sub New(ByVal exSqlite As SqliteException)
            Me.New(exSqlite.Message, JetNativeError(exSqlite), exSqlite)
        End Sub

        Private Shared Function JetNativeError(ByVal exSqlite As SqliteException) As Integer
            If exSqlite.Message.Contains("no such table") Then Return -524420377
            If exSqlite.ErrorCode = SQLiteErrorCode.Busy OrElse exSqlite.ErrorCode = SQLiteErrorCode.Locked Then Return -534381846
            ' Every other failure carries SQLite's own result code as NativeError, not a Jet error
            ' number. Its Message is SQLite's text.
            Return CInt(exSqlite.ErrorCode)
        End Function

        Public ReadOnly Property Errors As OleDbErrorCollection
            Get
                Return mdbErrors
            End Get
        End Property
    End Class

    Public NotInheritable Class OleDbErrorCollection
        Private ReadOnly maErrors() As OleDbError

        Friend Sub New(ParamArray aErrors() As OleDbError)
            maErrors = aErrors
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return maErrors.Length
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As OleDbError
            Get
                Return maErrors(index)
            End Get
        End Property
    End Class

    Public NotInheritable Class OleDbError
        Friend Sub New(ByVal sMessage As String, ByVal iNativeError As Integer, ByVal sSource As String)
            Message = sMessage
            NativeError = iNativeError
            Source = sSource
            ' SQLState is always empty in this stub. The real OleDbError carries the provider's
            ' five-character state code.
            SQLState = String.Empty
        End Sub

        Public ReadOnly Property Message As String
        Public ReadOnly Property NativeError As Integer
        Public ReadOnly Property Source As String
        Public ReadOnly Property SQLState As String
    End Class

End Namespace

''' <summary>
''' Reads the application version and the schema version stored in sVersion, then checks whether
''' that pair is in a fixed list of compatible combinations. The constructor does all the work: it
''' parses major and minor from the product version, reads the database version, and on a mismatch
''' runs UpgradeVersion and reads the version again. Each upgrade step changes the sVersion row and
''' the schema inside one transaction, then updates the cached database version fields. Callers read
''' Match and the version properties afterwards.
''' </summary>
Public Class clsVersionCheck
    Inherits OleDatabase

    Private miMajorApp As Integer
    Private miMinorApp As Integer
    Private miMajorDb As Integer
    Private miMinorDb As Integer
    Private mbMatch As Boolean
    ''' <summary>
    ''' Each entry pairs an app major and minor with the database major and minor it works with; the
    ''' only pair here is app 2.6 with database 2.4.
    ''' </summary>
    Private ReadOnly uVersionMatch() As VersionStruct = New VersionStruct() {New VersionStruct(2, 6, 2, 4)}

    Public ReadOnly Property MajorApp As Integer
        Get
            Return (miMajorApp)
        End Get
    End Property

    Public ReadOnly Property MinorApp As Integer
        Get
            Return (miMinorApp)
        End Get
    End Property

    Public ReadOnly Property MajorDB As Integer
        Get
            Return (miMajorDb)
        End Get
    End Property

    Public ReadOnly Property MinorDB As Integer
        Get
            Return (miMinorDb)
        End Get
    End Property

    Public ReadOnly Property Match As Boolean
        Get
            Return mbMatch
        End Get
    End Property

    Public Sub New(sDBLocation As String)

        MyBase.New(sDBLocation)

        'Get App version
        Try
            Dim sAppVersion As String = Application.ProductVersion
            Dim iPosLastDot As Integer = sAppVersion.IndexOf(".") + 1
            Dim iPosSecondDot As Integer = sAppVersion.IndexOf(".", iPosLastDot)
            miMajorApp = CInt(sAppVersion.Substring(0, iPosLastDot - 1))
            miMinorApp = CInt(sAppVersion.Substring(iPosLastDot, iPosSecondDot - iPosLastDot))
        Catch ex As Exception
            ' No uVersionMatch entry has app version 0.0, so Match cannot become True after a
            ' parse failure.
            miMajorApp = 0 : miMinorApp = 0 : mbMatch = False
        End Try

        'Get DB Version
        Try
            ' GetDBVersion sets mbMatch itself. After an upgrade, the version is read back from
            ' sVersion, so Match reflects what the database holds rather than the cached fields.
            GetDBVersion()

            If Not mbMatch Then
                If UpgradeVersion() Then
                    GetDBVersion()
                End If
            End If

        Catch ex As Exception
            ' Any error raised while reading or upgrading leaves database version 0.0 and Match
            ' False instead of escaping the constructor.
            miMajorDb = 0 : miMinorDb = 0 : mbMatch = False
        End Try

    End Sub


    ''' <summary>
    ''' Opens the base connection, reads every row of sVersion and sets mbMatch if the app and
    ''' database pair equals an uVersionMatch entry. The connection must be closed on entry, because
    ''' opening an already open OleDbConnection throws. The Finally block closes it on every path.
    ''' </summary>
    Public Function GetDBVersion() As Boolean

        Dim bResult As Boolean = False
        Dim oDta As OleDb.OleDbDataReader = Nothing
        Dim iVersionLoop As Integer

        ' Cleared first, so a failed or empty read never leaves an earlier True in place.
        mbMatch = False

        Try
            OleDBConnect.Open()

            Dim oCommand As New OleDb.OleDbCommand() With {
                .Connection = OleDBConnect,
                .CommandText = "select Major, Minor from sVersion"
            }

            oDta = oCommand.ExecuteReader()

            If oDta.HasRows Then

                While oDta.Read()
                    Try
                        ' A null column keeps the value from an earlier row or an earlier call
                        ' instead of resetting it; with several rows, the last non-null value
                        ' wins.
                        If Not IsDBNull(oDta(VersionCols.Major)) Then
                            miMajorDb = CInt(oDta(VersionCols.Major))
                        End If
                        If Not IsDBNull(oDta(VersionCols.Minor)) Then
                            miMinorDb = CInt(oDta(VersionCols.Minor))
                        End If
                    Catch ex As Exception
                        ex.Source = "ReadData:" & ex.Source
                        ' Rethrown with a tagged Source; the outer Catch adds its own prefix to
                        ' Source and wraps the error.
                        Throw ex
                    End Try
                End While

                ' This means version rows were read, not that they matched.
                bResult = True

                For iVersionLoop = 0 To uVersionMatch.Length - 1
                    'uses earliest app version that works.
                    If uVersionMatch(iVersionLoop).iMajorApp = miMajorApp AndAlso uVersionMatch(iVersionLoop).iMinorApp = miMinorApp AndAlso uVersionMatch(iVersionLoop).iMajorDb = miMajorDb AndAlso uVersionMatch(iVersionLoop).iMinorDb = miMinorDb Then
                        mbMatch = True
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            ex.Source = "clsVersion:GetDBVersion:" & ex.Source
            ' Errors that DbErrors recognises are wrapped with ErrorMessage. Any other error is
            ' wrapped as "eDBError" unless ErrorMessage equals csEMissingTable. In that case the
            ' error is swallowed and False is returned, with mbMatch False.
            If DbErrors(ex) Then
                Throw New ApplicationException(ErrorMessage, ex)
            Else
                If csEMissingTable <> ErrorMessage Then
                    Throw New ApplicationException("eDBError", ex)
                End If
            End If
        Finally
            If Not IsNothing(oDta) Then
                oDta.Close()
            End If
            OleDBConnect.Close()
        End Try

        Return (bResult)

    End Function

    ''' <summary>
    ''' The separate If blocks are not ElseIf, and each successful step sets miMajorDb and miMinorDb
    ''' to its target. The next condition then matches, so steps chain within one call: from 1.0
    ''' they run through 1.2, 2.0, 2.1, 2.2, 2.3 to 2.4. A step that fails, or finds its column
    ''' already present, leaves the fields unchanged and the chain stops. The result is that of the
    ''' last step run; a version with no step, such as 2.4, returns False.
    ''' </summary>
    Public Function UpgradeVersion() As Boolean

        Dim bResult As Boolean = False

        If miMajorDb = 1 AndAlso miMinorDb = 0 Then
            bResult = UpgradeFrom1_0To1_2()
        End If
        If miMajorDb = 1 AndAlso miMinorDb = 2 Then
            bResult = UpgradeFrom1_2To2_0()
        End If
        If miMajorDb = 2 AndAlso miMinorDb = 0 Then
            bResult = UpgradeFrom2_0To2_1()
        End If
        If miMajorDb = 2 AndAlso miMinorDb = 1 Then
            bResult = UpgradeFrom2_1To2_2()
        End If
        If miMajorDb = 2 AndAlso miMinorDb = 2 Then
            bResult = UpgradeFrom2_2To2_3()
        End If
        If miMajorDb = 2 AndAlso miMinorDb = 3 Then
            bResult = UpgradeFrom2_3To2_4()
        End If

        Return bResult

    End Function

    ''' <summary>
    ''' The step first selects the column it would add; an OleDbException is taken to mean the
    ''' column is missing, and only then does the upgrade run. Inside one transaction the sVersion
    ''' row is moved from the old version to the new one, and the schema changes follow. An
    ''' exception rolls the transaction back and returns False.
    ''' </summary>
    Private Function UpgradeFrom1_0To1_2() As Boolean

        Dim bResult As Boolean = False
        Dim oCommand As OleDb.OleDbCommand
        Dim oTran As OleDb.OleDbTransaction = Nothing
        Dim bSuccess As Boolean = True

        Try
            OleDBConnect.Open()
            oCommand = New OleDb.OleDbCommand
            Try
                oCommand.Connection = OleDBConnect
                oCommand.CommandText = "select count(FuelFlow) from aTest"
                Dim iCount As Integer = oCommand.ExecuteScalar
            Catch ex As Data.OleDb.OleDbException
                bSuccess = False
            End Try

            If Not bSuccess Then
                oTran = OleDBConnect.BeginTransaction()

                oCommand.CommandText = "update sVersion set Major = 1, Minor = 2 where Major = 1 and Minor = 0"
                oCommand.Transaction = oTran
                ' Zero changed rows, when the version has already moved, or more than one, from
                ' duplicate version rows, rolls back without touching the schema.
                If oCommand.ExecuteNonQuery() = 1 Then
                    oCommand.CommandText = "alter table aTest add column FuelType varchar(50) null"
                    oCommand.Transaction = oTran
                    oCommand.ExecuteNonQuery()

                    oCommand.CommandText = "alter table aTest add column FuelTemperature float null"
                    oCommand.Transaction = oTran
                    oCommand.ExecuteNonQuery()

                    oCommand.CommandText = "alter table aTest add column FuelFlow float null"
                    oCommand.Transaction = oTran
                    oCommand.ExecuteNonQuery()

                    oCommand.CommandText = "alter table aTest add column FuelDensity float null"
                    oCommand.Transaction = oTran
                    oCommand.ExecuteNonQuery()

                    ' Committed only after every ALTER has run, so the version change and the new
                    ' columns land together.
                    oTran.Commit()

                    bResult = True
                    ' Updating the cached version lets the next If in UpgradeVersion pick up the
                    ' following step.
                    miMajorDb = 1
                    miMinorDb = 2
                Else
                    oTran.Rollback()
                End If
            End If

        Catch ex As Exception
            If Not IsNothing(oTran) Then oTran.Rollback()
        Finally
            OleDBConnect.Close()
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Adds EngineManufacturer to xManufacturer and sets it to 0 on every existing row instead of
    ''' leaving null.
    ''' </summary>
    Private Function UpgradeFrom1_2To2_0() As Boolean

        Dim bResult As Boolean = False
        Dim oCommand As OleDb.OleDbCommand
        Dim oTran As OleDb.OleDbTransaction = Nothing
        Dim bSuccess As Boolean = True

        Try
            OleDBConnect.Open()
            oCommand = New OleDb.OleDbCommand
            Try
                oCommand.Connection = OleDBConnect
                oCommand.CommandText = "select count(EngineManufacturer) from xManufacturer"
                Dim iCount As Integer = oCommand.ExecuteScalar
            Catch ex As Data.OleDb.OleDbException
                bSuccess = False
            End Try

            If Not bSuccess Then
                oTran = OleDBConnect.BeginTransaction()

                oCommand.CommandText = "update sVersion set Major = 2, Minor = 0 where Major = 1 and Minor = 2"
                oCommand.Transaction = oTran
                If oCommand.ExecuteNonQuery() = 1 Then
                    oCommand.CommandText = "alter table xManufacturer add column EngineManufacturer TINYINT null"
                    oCommand.Transaction = oTran
                    oCommand.ExecuteNonQuery()

                    oCommand.CommandText = "update xManufacturer set EngineManufacturer = 0"
                    oCommand.Transaction = oTran
                    oCommand.ExecuteNonQuery()

                    oTran.Commit()

                    bResult = True
                    miMajorDb = 2
                    miMinorDb = 0
                Else
                    oTran.Rollback()
                End If
            Else
                oTran.Rollback()
            End If

        Catch ex As Exception
            If Not IsNothing(oTran) Then oTran.Rollback()
        Finally
            OleDBConnect.Close()
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' There is no probe query here, so the version-row update matching 2.0 is the only guard. An
    ''' existing index is dropped and a unique index on Make plus EngineManufacturer is created. If
    ''' existing rows share a pair, index creation fails and the transaction rolls back, leaving the
    ''' database at 2.0.
    ''' </summary>
    Private Function UpgradeFrom2_0To2_1() As Boolean

        Dim bResult As Boolean = False
        Dim oCommand As OleDb.OleDbCommand
        Dim oTran As OleDb.OleDbTransaction = Nothing

        Try
            OleDBConnect.Open()
            oCommand = New OleDb.OleDbCommand
            oCommand.Connection = OleDBConnect

            oTran = OleDBConnect.BeginTransaction()

            oCommand.CommandText = "update sVersion set Major = 2, Minor = 1 where Major = 2 and Minor = 0"
            oCommand.Transaction = oTran
            If oCommand.ExecuteNonQuery() = 1 Then

                oCommand.CommandText = "DROP INDEX Index_81F1B181_C141_4F91 ON xManufacturer"
                oCommand.Transaction = oTran
                oCommand.ExecuteNonQuery()

                oCommand.CommandText = "CREATE UNIQUE INDEX Index_Unq_Manufacturer ON xManufacturer (Make ASC, EngineManufacturer ASC)"
                oCommand.Transaction = oTran
                oCommand.ExecuteNonQuery()

                oTran.Commit()

                bResult = True
                miMajorDb = 2
                miMinorDb = 1
            Else
                oTran.Rollback()
            End If

        Catch ex As Exception
            If Not IsNothing(oTran) Then oTran.Rollback()
        Finally
            OleDBConnect.Close()
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Adds TestInfo to aTest, up to 18 characters, and sets it to an empty string on existing
    ''' rows.
    ''' </summary>
    Private Function UpgradeFrom2_1To2_2() As Boolean

        Dim bResult As Boolean = False
        Dim oCommand As OleDb.OleDbCommand
        Dim oTran As OleDb.OleDbTransaction = Nothing
        Dim bSuccess As Boolean = True

        Try
            OleDBConnect.Open()
            oCommand = New OleDb.OleDbCommand
            Try
                oCommand.Connection = OleDBConnect
                oCommand.CommandText = "select count(TestInfo) from aTest"
                Dim iCount As Integer = oCommand.ExecuteScalar
            Catch ex As Data.OleDb.OleDbException
                bSuccess = False
            End Try

            If Not bSuccess Then
                oTran = OleDBConnect.BeginTransaction()

                oCommand.CommandText = "update sVersion set Major = 2, Minor = 2 where Major = 2 and Minor = 1"
                oCommand.Transaction = oTran
                If oCommand.ExecuteNonQuery() = 1 Then
                    oCommand.CommandText = "alter table aTest add column TestInfo varchar(18) null"
                    oCommand.Transaction = oTran
                    oCommand.ExecuteNonQuery()

                    oCommand.CommandText = "update aTest set TestInfo = ''"
                    oCommand.Transaction = oTran
                    oCommand.ExecuteNonQuery()

                    oTran.Commit()

                    bResult = True
                    miMajorDb = 2
                    miMinorDb = 2
                Else
                    oTran.Rollback()
                End If
            Else
                oTran.Rollback()
            End If

        Catch ex As Exception
            If Not IsNothing(oTran) Then oTran.Rollback()
        Finally
            OleDBConnect.Close()
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Adds the nullable integer EnginePTOLossPP10k to aTractor; existing rows keep null.
    ''' </summary>
    Private Function UpgradeFrom2_2To2_3() As Boolean

        Dim bResult As Boolean = False
        Dim oCommand As OleDb.OleDbCommand
        Dim oTran As OleDb.OleDbTransaction = Nothing
        Dim bSuccess As Boolean = True

        Try
            OleDBConnect.Open()
            oCommand = New OleDb.OleDbCommand
            Try
                oCommand.Connection = OleDBConnect
                oCommand.CommandText = "select count(EnginePTOLossPP10k) from aTractor"
                Dim iCount As Integer = oCommand.ExecuteScalar
            Catch ex As Data.OleDb.OleDbException
                bSuccess = False
            End Try

            If Not bSuccess Then
                oTran = OleDBConnect.BeginTransaction()

                oCommand.CommandText = "update sVersion set Major = 2, Minor = 3 where Major = 2 and Minor = 2"
                oCommand.Transaction = oTran
                If oCommand.ExecuteNonQuery() = 1 Then
                    oCommand.CommandText = "alter table aTractor add column EnginePTOLossPP10k Integer null"
                    oCommand.Transaction = oTran
                    oCommand.ExecuteNonQuery()

                    oTran.Commit()

                    bResult = True
                    miMajorDb = 2
                    miMinorDb = 3
                Else
                    oTran.Rollback()
                End If
            Else
                oTran.Rollback()
            End If

        Catch ex As Exception
            If Not IsNothing(oTran) Then oTran.Rollback()
        Finally
            OleDBConnect.Close()
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Adds a column of the same name to aTest. The probe queries aTest, so the aTractor column
    ''' from the 2.3 step does not count as already present.
    ''' </summary>
    Private Function UpgradeFrom2_3To2_4() As Boolean

        Dim bResult As Boolean = False
        Dim oCommand As OleDb.OleDbCommand
        Dim oTran As OleDb.OleDbTransaction = Nothing
        Dim bSuccess As Boolean = True

        Try
            OleDBConnect.Open()
            oCommand = New OleDb.OleDbCommand
            Try
                oCommand.Connection = OleDBConnect
                oCommand.CommandText = "select count(EnginePTOLossPP10k) from aTest"
                Dim iCount As Integer = oCommand.ExecuteScalar
            Catch ex As Data.OleDb.OleDbException
                bSuccess = False
            End Try

            If Not bSuccess Then
                oTran = OleDBConnect.BeginTransaction()

                oCommand.CommandText = "update sVersion set Major = 2, Minor = 4 where Major = 2 and Minor = 3"
                oCommand.Transaction = oTran
                If oCommand.ExecuteNonQuery() = 1 Then
                    oCommand.CommandText = "alter table aTest add column EnginePTOLossPP10k Integer null"
                    oCommand.Transaction = oTran
                    oCommand.ExecuteNonQuery()

                    oTran.Commit()

                    bResult = True
                    miMajorDb = 2
                    miMinorDb = 4
                Else
                    oTran.Rollback()
                End If
            Else
                oTran.Rollback()
            End If

        Catch ex As Exception
            If Not IsNothing(oTran) Then oTran.Rollback()
        Finally
            OleDBConnect.Close()
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Constructor arguments are positional: app major, app minor, database major, database minor,
    ''' matching the four-field test in GetDBVersion.
    ''' </summary>
    Private Structure VersionStruct
        Public Sub New(MajorApp As Integer, MinorApp As Integer, MajorDb As Integer, MinorDb As Integer)
            iMajorApp = MajorApp : iMinorApp = MinorApp : iMajorDb = MajorDb : iMinorDb = MinorDb
        End Sub
        Dim iMajorApp As Integer, iMinorApp As Integer, iMajorDb As Integer, iMinorDb As Integer
    End Structure

    ''' <summary>
    ''' Major is 0 and Minor is 1; GetDBVersion indexes the reader by these ordinals, so they must
    ''' follow the column order of its select.
    ''' </summary>
    Private Enum VersionCols
        Major
        Minor
    End Enum

End Class

Option Strict Off

Imports DynaTest
Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' DynaTest's data layer on a database made from the shipped schema (DynaTest/SigmaDynaTestBlank.sql).
''' The test project needs a ProjectReference to DynaTest/DynaTest.vbproj and References to
''' System.Data.DataSetExtensions and Mono.Data.Sqlite. System.Data.OleDb names are ambiguous here
''' (DynaTest carries its own copy), so the set-up talks to SQLite directly.
''' </summary>
Public Class DataLayerTests
    ''' <summary>
    ''' System.Data.OleDb.OleDbType.VarWChar and DBTimeStamp, by value.
    ''' </summary>
    Private Const ciVarWChar As Integer = 202
    Private Const ciDBTimeStamp As Integer = 135

    ''' <summary>
    ''' Walks up from the test binaries' folder, one parent per pass, until some ancestor holds
    ''' DynaTest/SigmaDynaTestBlank.sql, then builds a fresh database from that script. If no
    ''' ancestor holds it, the walk reaches the root, where GetDirectoryName gives Nothing, and the
    ''' loop ends in an exception rather than a path.
    ''' </summary>
    Friend Shared Function NewDatabase() As String
        Dim sDir As String = AppContext.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(sDir, "DynaTest", "SigmaDynaTestBlank.sql"))
            ' TrimEnd removes the trailing separator that BaseDirectory usually carries. Without
            ' it, GetDirectoryName would return the same folder and the loop would not move up.
            ' For example, ".../bin/Debug/" is trimmed to ".../bin/Debug", and GetDirectoryName of
            ' that gives ".../bin".
            sDir = IO.Path.GetDirectoryName(sDir.TrimEnd(IO.Path.DirectorySeparatorChar))
        Loop
        Return NewDatabase(IO.File.ReadAllText(IO.Path.Combine(sDir, "DynaTest", "SigmaDynaTestBlank.sql")))
    End Function

    ''' <summary>
    ''' Takes the script text itself, so the version test can build an old schema by hand. Each call
    ''' names a new GUID file in the temp folder, so no two tests share a database. The file keeps
    ''' the program's .mdb extension, but SQLite writes its content.
    ''' </summary>
    Private Shared Function NewDatabase(ByVal sSql As String) As String
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".mdb")
        ' Opening a SQLite connection on a path with no file creates the file. The whole script
        ' then runs as one command.
        Execute(sFile, sSql)
        Return sFile
    End Function

    ''' <summary>
    ''' Opens a connection for each call and disposes it before returning, so no handle stays open
    ''' while the program's data layer works on the same file. The result is ExecuteScalar's: the
    ''' first column of the first row, or Nothing when no row comes back. SQLite counts come back as
    ''' Long, which is why callers compare them with 0L and 1L.
    ''' </summary>
    Friend Shared Function Execute(ByVal sFile As String, ByVal sSql As String) As Object
        Using cnSqlite As New SqliteConnection("Data Source=" & sFile)
            cnSqlite.Open()
            Using cmdSqlite As New SqliteCommand(sSql, cnSqlite)
                Return cmdSqlite.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Stages three points in tTestData, as DynoState does during a run, and saves them as a test.
    ''' </summary>
    Friend Shared Function SaveTest(ByVal sDb As String, ByVal sMake As String, ByVal dStart As Date, Optional ByVal sGearBoxMode As String = "DIRECT") As Integer
        ' Stages the points in tTestData, which Save is expected to empty, as the retrieve test
        ' checks. Because of that, repeated calls on one database do not pile up points. Speeds
        ' 10000, 20000 and 15000 come back as 1000, 2000 and 1500 after the tenths are taken out.
        Execute(sDb, "insert into tTestData (TickCount, Speed, Power, FieldExcitation) values (0, 10000, 2000, 500), (100, 20000, 4000, 500), (200, 15000, 3000, 500)")
        Dim clsTest As New clsInfoTest(sDb)
        ' The details are filled and then passed to Save explicitly, so the result does not depend
        ' on TestDetail handing back a live reference.
        Dim uTest As clsInfoTest.TestDetails = clsTest.TestDetail
        uTest.uTractor.sMake = sMake
        uTest.dStartDate = dStart
        uTest.sGearBoxMode = sGearBoxMode
        uTest.sComments = "bench 2"
        uTest.uMaxPowerkW.fValue = 40
        ' Nullable fields carry their own IsNull flag beside the value, so both are set. The model
        ' test shows that a flag left True reads back as null.
        uTest.uMaxPowerkW.IsNull = False
        ' Every save in these tests sets NewItem and Changed first. Afterwards the object's number
        ' (here TestNo) holds the key of the new row.
        clsTest.RecordState = OleDatabase.RecordStatus.NewItem
        clsTest.Changed = True
        Assert.True(clsTest.Save(uTest))
        Return clsTest.TestNo
    End Function

    <Fact>
    Public Sub CustomerSavedIsReadBack()
        Dim sDb As String = NewDatabase()
        Dim clsCustomer As New clsInfoCustomer(sDb)
        clsCustomer.RecordState = OleDatabase.RecordStatus.NewItem
        clsCustomer.Changed = True
        Assert.True(clsCustomer.Save(New clsInfoCustomer.CustomerDetails With {.sCustomerName = "Abbey Farm", .sPostCode = "AB1 2CD"}))

        ' A second instance, built with the new key, loads the row, so the values checked come
        ' from the database and not from the object that saved them.
        Dim uRead As clsInfoCustomer.CustomerDetails = New clsInfoCustomer(sDb, clsCustomer.CustomerNo.iValue).CustomerDetail
        Assert.Equal("Abbey Farm", uRead.sCustomerName)
        Assert.Equal("AB1 2CD", uRead.sPostCode)
    End Sub

    <Fact>
    Public Sub CustomerTractorSavedIsReadBack()
        Dim sDb As String = NewDatabase()
        Dim clsTractor As New clsInfoTractor(sDb)
        Dim uTractor As New clsInfoTractor.CustomerTractorDetails With {.sRegistration = "AB12 XYZ"}
        uTractor.uCustomerID.iValue = 3
        uTractor.uTractorID.iValue = 4
        uTractor.uTractorYear.iValue = 2019
        clsTractor.RecordState = OleDatabase.RecordStatus.NewItem
        clsTractor.Changed = True
        Assert.True(clsTractor.Save(uTractor))

        Dim uRead As clsInfoTractor.CustomerTractorDetails = New clsInfoTractor(sDb, clsTractor.CustomerTractorNo.iValue).CustomerTractorDetail
        Assert.Equal("AB12 XYZ", uRead.sRegistration)
        Assert.Equal(3, uRead.uCustomerID.iValue)
        Assert.Equal(4, uRead.uTractorID.iValue)
        Assert.Equal(2019, uRead.uTractorYear.iValue)
    End Sub

    <Fact>
    Public Sub TractorModelSavedIsReadBack()
        Dim sDb As String = NewDatabase()
        Dim clsModel As New clsInfoTractorModel(sDb)
        Dim uModel As New clsInfoTractorModel.TractorDetails With {.sMake = "Fendt", .sModel = "Vario 720"}
        uModel.uEngineRatedSpeed.iValue = 2100
        ' A field flagged null must come back flagged null, not as zero.
        uModel.uPTORatedSpeed.IsNull = True
        clsModel.RecordState = OleDatabase.RecordStatus.NewItem
        clsModel.Changed = True
        Assert.True(clsModel.Save(uModel))

        Dim uRead As clsInfoTractorModel.TractorDetails = New clsInfoTractorModel(sDb, clsModel.TractorNo.iValue).TractorDetail
        Assert.Equal("Vario 720", uRead.sModel)
        Assert.Equal(2100, uRead.uEngineRatedSpeed.iValue)
        Assert.True(uRead.uPTORatedSpeed.IsNull)
    End Sub

    <Fact>
    Public Sub MakeSavedIsListed()
        Dim sDb As String = NewDatabase()
        Dim clsMake As New clsInfoMake(sDb)
        Dim dsMake As New xManufacturer
        ' Loads the makes already stored before any row is added, so the two rows added next are
        ' the only additions UpdateDataSet sees.
        clsMake.LoadMake(dsMake)
        ' A blank row added alongside drops out; the rest is still saved.
        Dim rBlank As xManufacturer.xManufacturerRow = dsMake.xManufacturer.NewxManufacturerRow()
        ' An empty make is expected to be dropped on update without failing the other row. The
        ' final assertion checks that no empty make reached the table.
        rBlank.Make = ""
        dsMake.xManufacturer.AddxManufacturerRow(rBlank)
        Dim rMake As xManufacturer.xManufacturerRow = dsMake.xManufacturer.NewxManufacturerRow()
        rMake.Make = "Zetor Crystal"
        dsMake.xManufacturer.AddxManufacturerRow(rMake)
        clsMake.UpdateDataSet(dsMake)

        ' A second dataset, loaded after the update, shows what reached the database.
        Dim dsRead As New xManufacturer
        clsMake.LoadMake(dsRead)
        Assert.Contains("Zetor Crystal", dsRead.bv.Select(Function(r) r.Make))
        Assert.DoesNotContain("", dsRead.bv.Select(Function(r) r.Make))
    End Sub

    <Fact>
    Public Sub TestSavedWithItsPointsIsRetrieved()
        Dim sDb As String = NewDatabase()
        Dim iTestNo As Integer = SaveTest(sDb, "Fendt", New Date(2025, 3, 4, 10, 11, 12))

        Dim clsRead As New clsInfoTest(sDb, iTestNo)
        Assert.Equal("Fendt", clsRead.TestDetail.uTractor.sMake)
        Assert.Equal("bench 2", clsRead.TestDetail.sComments)
        Assert.Equal(New Date(2025, 3, 4, 10, 11, 12), clsRead.TestDetail.dStartDate)
        ' One point per speed, fastest first; speed is stored in tenths and power in hundredths.
        Assert.Equal({2000.0F, 1500.0F, 1000.0F}, clsRead.TestDataUnique.Select(Function(p) p.fSpeed))
        ' 40 is the uMaxPowerkW that SaveTest set.
        Assert.Equal(40.0F, clsRead.MaximumPower.Value)
        ' The staging table is empty once the test is saved.
        Assert.Equal(0L, Execute(sDb, "select count(*) from tTestData"))

        ' A test with no start date stores none, not year one.
        Dim iUndated As Integer = SaveTest(sDb, "Fendt", Nothing)
        ' Nothing as a Date is year one, 1 January; the column must hold DBNull instead.
        Assert.Equal(DBNull.Value, Execute(sDb, "select StartDate from aTest where TestID = " & iUndated))
    End Sub

    <Fact>
    Public Sub SearchKeepsTestsMatchingEveryFilter()
        Dim sDb As String = NewDatabase()
        ' Of the three tests, only this one passes both filters. The second fails on make, and the
        ' third (5 March) falls outside the date window.
        Dim iWanted As Integer = SaveTest(sDb, "Fendt", New Date(2025, 3, 4, 10, 0, 0))
        SaveTest(sDb, "Zetor", New Date(2025, 3, 4, 11, 0, 0))
        SaveTest(sDb, "Fendt", New Date(2025, 3, 5, 10, 0, 0))
        Dim uFilter(1) As OleDatabase.Filter
        uFilter(0).eStyle = OleDatabase.FilterStyle.Containing
        uFilter(0).eType = ciVarWChar
        uFilter(0).sColumnName = "Make"
        ' "END" in upper case has to match inside the first make's mixed-case text, so the
        ' containment match here ignores case.
        uFilter(0).sValue = "END"
        uFilter(1).eStyle = OleDatabase.FilterStyle.Between
        uFilter(1).eType = ciDBTimeStamp
        uFilter(1).sColumnName = "StartDate"
        uFilter(1).sValue = "StartDate"
        uFilter(1).dStart = New Date(2025, 3, 4)
        ' An end bound of 23:59:59 covers all of 4 March, so 10:00 and 11:00 fall inside and 5
        ' March at 10:00 falls outside.
        uFilter(1).dEnd = New Date(2025, 3, 4, 23, 59, 59)

        Dim dsTests As New TestEntityDataSet
        ' Search returns the number of rows it found and fills aTest of the dataset.
        Assert.Equal(1, New clsInfoTest(sDb).Search(dsTests, uFilter))
        Assert.Equal(iWanted, dsTests.aTest(0).TestID)
    End Sub

    <Fact>
    Public Sub VersionCheckUpgradesAVersion1Database()
        Dim sDb As String = NewDatabase(
            "create table sVersion (Major integer, Minor integer); insert into sVersion values (1, 0);" &
            "create table aTest (TestID integer primary key autoincrement, Make varchar(40));" &
            "create table aTractor (TractorID integer primary key autoincrement, Make varchar(40));" &
            "create table xManufacturer (MakeID integer primary key autoincrement, Make varchar(40));" &
            "create index Index_81F1B181_C141_4F91 on xManufacturer (Make);")

        Dim clsVersion As New clsVersionCheck(sDb)
        ' Building clsVersionCheck upgrades the file, and it then reports version 2.4.
        Assert.Equal({2, 4}, {clsVersion.MajorDB, clsVersion.MinorDB})
        ' Neither select's result is checked. Each one throws if the upgrade did not add the
        ' columns it names, so reaching the end of the test is the assertion.
        Execute(sDb, "select count(FuelFlow) + count(TestInfo) + count(EnginePTOLossPP10k) from aTest")
        Execute(sDb, "select count(EngineManufacturer) from xManufacturer")
    End Sub
End Class

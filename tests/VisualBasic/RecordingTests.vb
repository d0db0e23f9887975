Option Strict Off

Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports CalleVik.DomainObjects
Imports DynaTest
Imports DynaTest.BusinessLogic
Imports DynaTest.DataAccess
Imports Xunit

''' <summary>
''' Recording a test as the main form joins it (SetDatabase, SetCommsOpen and the Start, Stop and
''' Save handlers): a DynoState over SerialComms on a socat pty pair whose other end the test
''' plays as the dyno, on a database copied from the blank one.
''' </summary>
<Collection("WinForms")>
Public Class RecordingTests
    Implements IDisposable

    Private ReadOnly msDir As String = Path.Combine(Path.GetTempPath(), "recording-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly msDb As String = Path.Combine(msDir, "SigmaDynaTest.mdb")
    Private ReadOnly mSocat As Process
    Private ReadOnly mfsDevice As FileStream
    Private ReadOnly mclsComms As New SerialComms
    Private ReadOnly mclsDyno As DynoState

    Public Sub New()
        Directory.CreateDirectory(msDir)
        File.Copy(Path.Combine(AppContext.BaseDirectory, "SigmaDynaTestBlank.mdb"), msDb)
        DynoMain.gclsLog = New LogDisplayDyno(msDir, "RecordingTests.log")

        Dim sPort As String = Path.Combine(msDir, "port")
        Dim sDevice As String = Path.Combine(msDir, "device")
        mSocat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & sPort & " pty,raw,echo=0,link=" & sDevice) With {.UseShellExecute = False})
        Dim sw As Stopwatch = Stopwatch.StartNew()
        While Not (File.Exists(sPort) AndAlso File.Exists(sDevice)) AndAlso sw.ElapsedMilliseconds < 5000
            Thread.Sleep(20)
        End While
        mfsDevice = New FileStream(sDevice, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)

        mclsComms.Port = sPort
        Assert.True(mclsComms.Open())
        mclsDyno = New DynoState(msDb, DynoMain.gclsLog, 250, False, mclsComms, clsUnit.Units.SI)
    End Sub

    ''' <summary>
    ''' Sends the dyno's status frame for about the given time, one every 100 ms: running OK on the
    ''' PTO, with the speed (rpm), power (kW) and field (%) given. The frame is the marker 0x0A, the
    ''' 29-byte packet with each 0x0A doubled, and the one's complement of its byte sum.
    ''' </summary>
    Private Sub SendStatus(ByVal fSpeed As Single, ByVal fPower As Single, ByVal fField As Single, ByVal bStable As Boolean, ByVal iMilliseconds As Integer)
        Dim byPacket(28) As Byte
        byPacket(0) = &H11
        Dim SetWord = Sub(iAt As Integer, iValue As Integer)
                          byPacket(iAt) = CByte(iValue >> 8 And &HFF)
                          byPacket(iAt + 1) = CByte(iValue And &HFF)
                      End Sub
        SetWord(19, CInt(fPower * 100))
        SetWord(21, CInt(fSpeed * 10))
        SetWord(23, CInt(fField * 320))
        byPacket(25) = &H1 Or (1 << 3)
        byPacket(26) = CByte(If(bStable, &H1, 0) Or (1 << 3))

        Dim lstFrame As New List(Of Byte) From {&HA}
        Dim iSum As Integer
        For Each byData As Byte In byPacket
            If byData = &HA Then lstFrame.Add(&HA)
            lstFrame.Add(byData)
            iSum += byData
        Next
        lstFrame.Add(CByte(Not iSum And &HFF))

        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            mfsDevice.Write(lstFrame.ToArray(), 0, lstFrame.Count)
            mfsDevice.Flush()
            Thread.Sleep(100)
        Loop While sw.ElapsedMilliseconds < iMilliseconds
    End Sub

    Private Function TestDataRows(ByVal sTable As String) As Long
        Return CLng(DataLayerTests.Execute(msDb, "select count(*) from " & sTable))
    End Function

    ''' <summary>
    ''' The main form on the fixture's database, its own link on the fixture's pty (taken before the
    ''' fixture's link leaves it, so socat stays), with the dyno idle at 1100 rpm heard.
    ''' </summary>
    Private Function NewLinkedMainForm() As DynaTestMain
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        DataEntryFormTests.Settings()("DatabaseLocation") = msDb
        Dim frmMain As New DynaTestMain(New DatabaseLocation With {.DBLocation = msDb}, Nothing, Nothing)
        Dim clsFormComms As SerialComms = Field(frmMain, "mclsComms")
        clsFormComms.Port = mclsComms.Port
        Assert.True(clsFormComms.Open())
        mclsComms.Close()
        SendStatus(1100, 0, 0, True, 500)
        Return frmMain
    End Function

    ''' <summary>
    ''' Start, a loaded run and Stop, as the Start and Stop handlers drive them in constant speed.
    ''' </summary>
    Private Sub RecordRun()
        SendStatus(1100, 0, 0, True, 500)
        Assert.True(mclsDyno.CommsActive)
        mclsDyno.UserMode = DynoState.CtrlMode.SPEED
        Assert.True(mclsDyno.SignalStartTest())
        SendStatus(900, 60, 45, True, 3000)
        mclsDyno.StopTest()
    End Sub

    <Fact>
    Public Sub StatusFrameReachesTheLiveData()
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            SendStatus(1234.5, 45.67, 20, True, 300)
        Loop Until mclsDyno.CommsActive OrElse sw.ElapsedMilliseconds > 5000

        Assert.True(mclsDyno.CommsActive)
        Assert.Equal(1234.5F, mclsDyno.LastDynoData.fSpeed)
        Assert.Equal(45.67F, mclsDyno.LastDynoData.fPower)
        Assert.True(mclsDyno.LastDynoData.uMode.bRunningOK)
    End Sub

    <Fact>
    Public Sub StartFramesAndStopLeaveTheRunsPointsInTTestData()
        RecordRun()

        Assert.Equal(DynoState.TestStatus.CompletedManual, mclsDyno.TestState)
        Assert.True(mclsDyno.Data)
        ' A manual test keeps a point at most every half second: the start point and about six.
        Assert.InRange(TestDataRows("tTestData"), 4, 8)
    End Sub

    <Fact>
    Public Sub SaveWritesTheTestAndItsPoints()
        RecordRun()
        Dim lPoints As Long = TestDataRows("tTestData")
        Assert.NotEqual(0L, lPoints)
        Dim clsTest As New clsInfoTest(msDb, clsInfoTest.ciNewTest)
        clsTest.Clear()
        clsTest.RecordState = OleDatabase.RecordStatus.NewItem
        clsTest.Changed = True
        Dim uTest As clsInfoTest.TestDetails = clsTest.TestDetail
        uTest.sTestMode = "iManualTest"
        uTest.iDuration = mclsDyno.Duration
        uTest.dStartDate = New Date(2026, 12, 15, 8, 30, 0)

        Assert.True(clsTest.Save(uTest))

        Dim bRecomputed As Boolean
        Assert.True(clsTest.Retrieve(uTest.iTestID, bRecomputed))
        Assert.Equal("iManualTest", clsTest.TestDetail.sTestMode)
        Assert.Equal(New Date(2026, 12, 15, 8, 30, 0), clsTest.TestDetail.dStartDate)
        Assert.Equal(lPoints, clsTest.TestDataFull.Tables("aTestData").Rows.Count)
        Assert.Equal(0, TestDataRows("tTestData"))
    End Sub

    <Fact>
    Public Sub AutoTestKeepsEveryStableReadingAndEndsWhenTheLoadComesOff()
        SendStatus(1100, 0, 0, True, 500)
        mclsDyno.UserMode = DynoState.CtrlMode.AUTOMode
        Assert.True(mclsDyno.SignalStartTest(New DynoState.AutoTestInfo(DynoState.AutoTestType.Auto, "Auto"), DynoState.WarmUpPeriod.Off, Nothing))
        SendStatus(900, 60, 45, True, 6000)
        Assert.Equal(DynoState.TestStatus.InProgress, mclsDyno.TestState)

        SendStatus(1100, 0, 0, True, 1000)
        Assert.Equal(DynoState.TestStatus.CompletedAuto, mclsDyno.TestState)
        ' A manual test would keep at most a dozen points in six seconds.
        Assert.InRange(TestDataRows("tTestData"), 30L, 80L)
    End Sub

    <Fact>
    Public Sub RunWithoutLoadHasNoDataToSave()
        SendStatus(1100, 0, 0, True, 500)
        mclsDyno.UserMode = DynoState.CtrlMode.SPEED
        Assert.True(mclsDyno.SignalStartTest())
        SendStatus(1100, 0, 0, True, 3000)
        mclsDyno.StopTest()

        ' Its points are staged, but Save stays disabled and CheckSave drops them (no Data).
        Assert.InRange(TestDataRows("tTestData"), 4, 8)
        Assert.False(mclsDyno.Data)
    End Sub

    ''' <summary>
    ''' A manual run on the main form, at 1000 rpm and 50 kW, then 900 rpm and 55 kW, after a saved
    ''' test was shown: the PTO rated speed typed after Stop takes the rated point and the torque
    ''' reserve from the run's own points, and Save writes them.
    ''' </summary>
    <Fact>
    Public Sub RatedSpeedTypedAfterARunTakesTheRunsOwnPoints()
        DataLayerTests.SaveTest(msDb, "Fendt", New Date(2024, 5, 6, 7, 8, 0), "PTO")
        DataLayerTests.Execute(msDb, "update aTest set CubicCapacity = null, EngineCylinders = null")
        Using frmMain As DynaTestMain = NewLinkedMainForm()
            DataEntryFormTests.Member(frmMain, "radModeConst").Checked = True
            DataEntryFormTests.Member(frmMain, "btnStart").PerformClick()
            SendStatus(1000, 50, 45, True, 1500)
            SendStatus(900, 55, 45, True, 1500)
            DataEntryFormTests.Member(frmMain, "btnStop").PerformClick()

            DataEntryFormTests.Member(frmMain, "txtPTORatedSpeed").Text = "1000"
            Answering(Sub() DataEntryFormTests.Raise(DataEntryFormTests.Member(frmMain, "txtPTORatedSpeed"), "OnLostFocus", EventArgs.Empty))
            Assert.Equal({"50", "1000", "22.2"}, {"txtRatedPowerkW", "txtRatedPowerRPM", "txtTorqueReserveTrans"}.Select(Function(s) DataEntryFormTests.Member(frmMain, s).Text))
            Answering(Sub() DataEntryFormTests.Member(frmMain, "btnSaveTest").PerformClick())
            Assert.Equal("50.0 1000.0", DataLayerTests.Execute(msDb, "select RatedPowerkW || ' ' || RatedPowerRPM from aTest order by TestID desc"))
            DirectCast(Field(frmMain, "mclsComms"), SerialComms).Close()
        End Using
    End Sub

    ''' <summary>
    ''' Start with a saved test's PTO rated speed on screen (not a cleared screen) tells the dyno
    ''' that speed, from which DynoState takes the rated figures.
    ''' </summary>
    <Fact>
    Public Sub StartTellsTheDynoTheRatedSpeedOnScreen()
        DataLayerTests.SaveTest(msDb, "Fendt", New Date(2024, 5, 6, 7, 8, 0), "PTO")
        DataLayerTests.Execute(msDb, "update aTest set PTORatedSpeed = 1000, CubicCapacity = null, EngineCylinders = null")
        Using frmMain As DynaTestMain = NewLinkedMainForm()
            Assert.Equal("1000", DataEntryFormTests.Member(frmMain, "txtPTORatedSpeed").Text)
            DataEntryFormTests.Member(frmMain, "radModeConst").Checked = True
            Answering(Sub() DataEntryFormTests.Member(frmMain, "btnStart").PerformClick())
            Assert.Equal(1000.0F, DirectCast(Field(frmMain, "_mclsDynoState"), DynoState).RatedSpeed)
            DirectCast(Field(frmMain, "mclsComms"), SerialComms).Close()
        End Using
    End Sub

    ''' <summary>
    ''' A Find keeps the arrows to the tests it found; a run saved after it lists every test again,
    ''' and the arrows reach them all.
    ''' </summary>
    <Fact>
    Public Sub ARunSavedAfterAFindIsReachedWithTheArrows()
        Dim iFendt As Integer = DataLayerTests.SaveTest(msDb, "Fendt", New Date(2024, 5, 6, 7, 8, 0), "PTO")
        DataLayerTests.SaveTest(msDb, "Zetor", New Date(2024, 6, 7, 8, 9, 0), "PTO")
        DataLayerTests.Execute(msDb, "update aTest set CubicCapacity = null, EngineCylinders = null")
        Using frmMain As DynaTestMain = NewLinkedMainForm()
            Dim ShowLast = Function()
                               DataEntryFormTests.Member(frmMain, "btnNavLast").PerformClick()
                               Return DataEntryFormTests.Member(frmMain, "lblTestIDTestData").Text
                           End Function
            SavedTestsTests.FindMake(frmMain, "Fendt")
            Assert.Equal(CStr(iFendt), ShowLast())

            DataEntryFormTests.Member(frmMain, "radModeConst").Checked = True
            Answering(Sub() DataEntryFormTests.Member(frmMain, "btnStart").PerformClick())
            SendStatus(900, 55, 45, True, 1500)
            DataEntryFormTests.Member(frmMain, "btnStop").PerformClick()
            Answering(Sub() DataEntryFormTests.Member(frmMain, "btnSaveTest").PerformClick())
            DataEntryFormTests.Member(frmMain, "btnNavFirst").PerformClick()
            Assert.Equal(CStr(DataLayerTests.Execute(msDb, "select max(TestID) from aTest")), ShowLast())
            DirectCast(Field(frmMain, "mclsComms"), SerialComms).Close()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mclsComms.Close()
        mfsDevice.Dispose()
        Try
            mSocat.Kill()
        Catch ex As InvalidOperationException
        End Try
        mSocat.WaitForExit(5000)
        Directory.Delete(msDir, True)
    End Sub

End Class

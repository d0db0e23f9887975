Option Strict Off

Imports System.Windows.Forms
Imports DynaTest
Imports Xunit

''' <summary>
''' Tools and help, and leaving, as the main menu and buttons of DynaTestMain run them on a database
''' holding a saved test (DataEntryFormTests.NewMainForm). The modal windows they open, file dialogs
''' included, are answered by a timer on the test's thread (FormSteps.Answering).
''' </summary>
<Collection("WinForms")>
Public Class ToolsTests

    Private Shared Sub ChooseFile(ByVal dlgFile As Form, ByVal sFile As String)
        AllControls(dlgFile).OfType(Of ComboBox)().First(Function(cbo) cbo.DropDownStyle = ComboBoxStyle.DropDown).Text = sFile
        CType(dlgFile.AcceptButton, Button).PerformClick()
    End Sub

    Private Shared Sub Click(ByVal frm As Form, ByVal sButton As String)
        Find(frm, sButton).PerformClick()
    End Sub

    Private Shared Function Steps(ByVal frmMain As DynaTestMain) As String()
        Dim clsProgram As clsSpeedProgram = Field(frmMain, "mclsSpeedProgram")
        Return clsProgram.SpeedProgram.Select(Function(uStep) String.Format("{0} {1} {2:H:mm:ss}", uStep.Active, uStep.Speed, uStep.Duration)).ToArray()
    End Function

    ''' <summary>
    ''' A speed program edited and saved to a file (the editor's Save) is loaded on another main form
    ''' (the editor's Open) with the same twelve steps.
    ''' </summary>
    <Fact>
    Public Sub SpeedProgramSavedIsLoadedWithTheSameSteps()
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Using frmSaving As DynaTestMain = DataEntryFormTests.NewMainForm(), frmLoading As DynaTestMain = DataEntryFormTests.NewMainForm()
            Answering(Sub() DataEntryFormTests.Raise(DataEntryFormTests.Member(frmSaving, "btnSpeedProgram"), "OnClick", EventArgs.Empty),
                      Sub(frmProgram)
                          Find(frmProgram, "chkSpeedStep2").Checked = True
                          Find(frmProgram, "dtpSpeed2").Value = Today.AddMinutes(5)
                          Find(frmProgram, "spnSpeedStep2").Value = 1000
                          Click(frmProgram, "btnSave")
                      End Sub,
                      Sub(dlgFile) ChooseFile(dlgFile, sFile),
                      Sub(frmProgram) Click(frmProgram, "btnOk"))
            Answering(Sub() DataEntryFormTests.Raise(DataEntryFormTests.Member(frmLoading, "btnSpeedProgram"), "OnClick", EventArgs.Empty),
                      Sub(frmProgram) Click(frmProgram, "btnOpen"),
                      Sub(dlgFile) ChooseFile(dlgFile, sFile),
                      Sub(frmProgram) Click(frmProgram, "btnOk"))

            Assert.Equal("True 1000 0:05:00", Steps(frmSaving)(1))
            Assert.Equal(Steps(frmSaving), Steps(frmLoading))
            Assert.Equal(DataEntryFormTests.Member(frmSaving, "txtSpeedProgram").Text, DataEntryFormTests.Member(frmLoading, "txtSpeedProgram").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Help, About shows the program's version, formatted by the log display with the program's
    ''' strings as the start gives it them.
    ''' </summary>
    <Fact>
    Public Sub AboutShowsTheVersion()
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm()
            DynaTest.BusinessLogic.DynoMain.gclsLog = New LogDisplayDyno(IO.Path.GetTempPath(), "ToolsTests.log", New Resources.ResourceManager("DynaTest.Dyno", GetType(DynaTestMain).Assembly))
            Dim sVersion As String = Nothing
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuHelpAbout").PerformClick(),
                      Sub(frmVersion)
                          sVersion = Find(frmVersion, "lblVersion").Text
                          Click(frmVersion, "btnOk")
                      End Sub)
            Assert.Equal("Version " & GetType(DynaTestMain).Assembly.GetName().Version.ToString(), sVersion)
        End Using
    End Sub

    ''' <summary>
    ''' The auto test setup keeps what OK saved: the next opening shows it, and the main form's list
    ''' of automatic tests names the warm-up chosen.
    ''' </summary>
    <Fact>
    Public Sub AutoTestSetupSavedIsShownAgainAndNamesTheWarmUp()
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm()
            Dim sWarmUp As String = Nothing, sShown As String = Nothing
            Answering(Sub() DataEntryFormTests.Raise(DataEntryFormTests.Member(frmMain, "btnAutomaticTestConfig"), "OnClick", EventArgs.Empty),
                      Sub(frmSetup)
                          Find(frmSetup, "cboWarmUp").SelectedIndex = 1
                          sWarmUp = Find(frmSetup, "cboWarmUp").Text
                          Field(frmSetup, "mchkPower")(2).Checked = True
                          Field(frmSetup, "mnudPower")(2).Value = 60
                          Field(frmSetup, "mdtpPower")(2).Value = Today.AddMinutes(10)
                          Click(frmSetup, "btnOK")
                      End Sub)
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuAutoSetup").PerformClick(),
                      Sub(frmSetup)
                          sShown = String.Format("{0} {1} {2} {3:H:mm:ss}", Find(frmSetup, "cboWarmUp").SelectedIndex, Field(frmSetup, "mchkPower")(2).Checked,
                                                 Field(frmSetup, "mnudPower")(2).Value, Field(frmSetup, "mdtpPower")(2).Value)
                          Click(frmSetup, "btnCancel")
                      End Sub)

            Assert.Equal("1 True 60 0:10:00", sShown)
            Assert.Contains(sWarmUp, DataEntryFormTests.Member(frmMain, "cboAutoMode").Items(0).ToString())
        End Using
    End Sub

    ''' <summary>
    ''' Help, Registration shows the request code; a wrong key of the right length is marked and
    ''' cannot be applied, so nothing is stored.
    ''' </summary>
    <Fact>
    Public Sub RegistrationShowsTheRequestCodeAndRefusesAWrongKey()
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm()
            Dim setDefault As Object = DataEntryFormTests.Settings()
            Dim sCode As String = Nothing, bApply As Boolean = True, sError As String = Nothing
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuHelpRegistration").PerformClick(),
                      Sub(frmRegistration)
                          sCode = Find(frmRegistration, "txtActivateCode").Text
                          Find(frmRegistration, "txtAuthKey").Text = "1234-5678-9ABC-DEF0-1234"
                          bApply = Find(frmRegistration, "btnApply").Enabled
                          sError = Field(frmRegistration, "meprAuthorise").GetError(Find(frmRegistration, "txtAuthKey"))
                          Click(frmRegistration, "btnApply")
                          Click(frmRegistration, "btnClose")
                      End Sub)

            Assert.Matches("^[0-9A-F]{4}(-[0-9A-F]{4}){4}$", sCode)
            Assert.False(bApply)
            Assert.NotEmpty(sError)
            Assert.NotEqual("123456789ABCDEF01234", setDefault.AuthKey)
            Assert.Empty(setDefault.Registration)
        End Using
    End Sub

    ''' <summary>
    ''' File, Exit on a changed test asks first: Cancel keeps the window and the change, No leaves.
    ''' The form is shown as the program shows it, past the trial message of its Load.
    ''' </summary>
    <Fact>
    Public Sub ExitWithAnUnsavedChangeAsksAndCancelKeepsTheChange()
        ' Load opens the CommPort setting. COM1 is this machine's console (/dev/ttyS0), so the port
        ' is one that isn't there, and the warning that follows the trial message is closed.
        DataEntryFormTests.Settings()("CommPort") = "COM99"
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm()
            Dim sButtons As String = Nothing
            Answering(Sub() frmMain.Show(), Sub(msgTrial) msgTrial.Close())
            ' The fixture's test holds 0 cylinders and 0 cc, which the range check refuses.
            DataEntryFormTests.Member(frmMain, "txtEngineCylinders").Text = "6"
            DataEntryFormTests.Member(frmMain, "txtCubicCapacity").Text = "4400"
            DataEntryFormTests.Member(frmMain, "txtComments").Text = "bench 3"
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuExit").PerformClick(),
                      Sub(msgSave)
                          sButtons = String.Join(",", AllControls(msgSave).Select(Function(ctl) ctl.Text))
                          AllControls(msgSave).OfType(Of Button)().Single(Function(btn) btn.Text = "Cancel").PerformClick()
                      End Sub)
            Assert.Equal("Yes,No,Cancel", sButtons)
            Assert.True(frmMain.Visible)
            Assert.Equal("bench 3", DataEntryFormTests.Member(frmMain, "txtComments").Text)

            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuExit").PerformClick(),
                      Sub(msgSave) AllControls(msgSave).OfType(Of Button)().Single(Function(btn) btn.Text = "No").PerformClick())
            Assert.False(frmMain.Visible)
        End Using
    End Sub

    ''' <summary>
    ''' File, Export tests writes the test chosen in the list to the file named in the save dialog;
    ''' File, Import reads it back as a new test, which the form then shows.
    ''' </summary>
    <Fact>
    Public Sub TestExportedFromTheMenuIsImportedAndShownAsANewTest()
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm()
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuExportMultiple").PerformClick(),
                      Sub(frmList)
                          Find(frmList, "dgrdList2").Rows(0).Selected = True
                          Click(frmList, "btnSelect")
                      End Sub,
                      Sub(dlgFile) ChooseFile(dlgFile, sFile))
            Assert.True(IO.File.Exists(sFile))

            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuImport").PerformClick(),
                      Sub(dlgFile) ChooseFile(dlgFile, sFile))
            Dim sDb As String = DataEntryFormTests.Settings()("DatabaseLocation")
            Dim sShownID As String = DataEntryFormTests.Member(frmMain, "lblTestIDTestData").Text
            Assert.Equal(2L, DataLayerTests.Execute(sDb, "select count(*) from aTest"))
            Assert.Equal(DataLayerTests.Execute(sDb, "select max(TestID) from aTest").ToString(), sShownID)
            Assert.StartsWith("bench 2", DataLayerTests.Execute(sDb, "select Comments from aTest where TestID = " & sShownID))
            Assert.Equal("Fendt", DataEntryFormTests.Member(frmMain, "cboMake").Text)
        End Using
    End Sub

End Class

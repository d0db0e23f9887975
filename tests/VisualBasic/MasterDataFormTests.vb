Option Strict Off

Imports System.Configuration
Imports System.Data
Imports System.Reflection
Imports System.Windows.Forms
Imports DynaTest
Imports Xunit

''' <summary>
''' The master data jobs of the main form's menus and buttons: the customer, customer tractor and
''' tractor model lists (frmListView with its edit forms), tractor makes (frmMakeAdmin), tested-by
''' details (frmTestedBy) and database admin (frmDBAdmin). The main form is built as in
''' DataEntryFormTests, on a database holding these rows; the dialogs are real and are driven by
''' timers on the test's thread, one step for each dialog that comes up.
''' </summary>
<Collection("WinForms")>
Public Class MasterDataFormTests

    Private Const csMasterData As String =
        "insert into aCustomer (CustomerName, ContactName) values ('Smith Farm', 'John Smith'), ('Jones Ltd', 'Ann Jones');" &
        "insert into aTractor (Make, Model, EngineRatedSpeed, PTORatedSpeed, EngineCylinders) values ('Fendt', 'Vario 720', 2100, 1000, 6), ('Zetor', 'Crystal 150', 2200, 1000, 4);" &
        "insert into aCustomerTractor (TractorID, CustomerID, Registration, SerialNo, TractorYear) values (1, 1, 'AB12 XYZ', 'SN-100', 2019), (2, 2, 'CD34 QRS', 'SN-200', 2021);" &
        "insert into xManufacturer (Make, EngineManufacturer) values ('Fendt', 0), ('Zetor', 0);"

    ''' <summary>
    ''' The main form on a database holding the master data above; its lists are read again, as
    ''' after a database change, since the form read them before the rows were there.
    ''' </summary>
    Private Shared Function NewMainForm(ByRef sDb As String) As DynaTestMain
        Dim frmMain As DynaTestMain = DataEntryFormTests.NewMainForm()
        sDb = GetType(DynaTestMain).GetField("_databaseLocation", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frmMain).DBLocation
        DataLayerTests.Execute(sDb, csMasterData)
        GetType(DynaTestMain).GetField("_masterDataViewModel", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frmMain).InvalidateCaches()
        Return frmMain
    End Function

    Private Shared Function Ctl(ByVal frm As Form, ByVal sName As String) As Object
        Return frm.Controls.Find(sName, True)(0)
    End Function

    ''' <summary>
    ''' Runs each step on the dialog on top when it comes up. Each step's timer is set before the
    ''' step runs, as a step's click may open the next dialog and wait in it. A dialog left open
    ''' after the last step is closed, so a failing job ends in its assertions; the timers stop
    ''' when the job returns.
    ''' </summary>
    Private Shared Sub Drive(ByVal steps As Queue(Of Action(Of Form)), ByVal bDone As Runtime.CompilerServices.StrongBox(Of Boolean))
        Dim tmrStep As New Timer With {.Interval = 150}
        AddHandler tmrStep.Tick, Sub()
                                     tmrStep.Dispose()
                                     If bDone.Value Then Return
                                     Dim frmTop As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
                                     If frmTop Is Nothing Then
                                         If steps.Count > 0 Then Drive(steps, bDone)
                                     ElseIf steps.Count = 0 Then
                                         Drive(steps, bDone)
                                         frmTop.Close()
                                     Else
                                         Dim stepNext As Action(Of Form) = steps.Dequeue()
                                         Drive(steps, bDone)
                                         stepNext(frmTop)
                                     End If
                                 End Sub
        tmrStep.Start()
    End Sub

    Private Shared Sub Run(ByVal startJob As Action, ByVal ParamArray steps As Action(Of Form)())
        Dim bDone As New Runtime.CompilerServices.StrongBox(Of Boolean)(False)
        Drive(New Queue(Of Action(Of Form))(steps), bDone)
        startJob()
        bDone.Value = True
    End Sub

    <Fact>
    Public Sub ACustomerTractorFoundByTheTypedRegistrationIsLoadedWithItsCustomerAndModel()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            DataEntryFormTests.Member(frmMain, "txtRegistration").Text = "cd34"
            Run(Sub() DataEntryFormTests.Raise(DataEntryFormTests.Member(frmMain, "btnTractorRegistrationSelect"), "OnClick", EventArgs.Empty),
                Sub(frmList) Ctl(frmList, "btnSelect").PerformClick())

            Assert.Equal("CD34 QRS", DataEntryFormTests.Member(frmMain, "txtRegistration").Text)
            Assert.Equal("Jones Ltd", DataEntryFormTests.Member(frmMain, "txtCustomerName").Text)
            Assert.Equal("Ann Jones", DataEntryFormTests.Member(frmMain, "txtContactName").Text)
            Assert.Equal("Zetor", DataEntryFormTests.Member(frmMain, "cboMake").Text)
            Assert.Equal("Crystal 150", DataEntryFormTests.Member(frmMain, "txtModel").Text)
            Assert.Equal("2200", DataEntryFormTests.Member(frmMain, "txtEngineRatedSpeed").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ACustomerAddedInTheCustomerListIsSavedAndChosen()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            Run(Sub() DataEntryFormTests.Member(frmMain, "mnuSearchCustomer").PerformClick(),
                Sub(frmList) Ctl(frmList, "btnNew").PerformClick(),
                Sub(frmCustomer)
                    Ctl(frmCustomer, "txtCustomerName").Text = "Brown Estate"
                    Ctl(frmCustomer, "txtContactName").Text = "Bob Brown"
                    Ctl(frmCustomer, "btnOK").PerformClick()
                End Sub,
                Sub(frmList) Ctl(frmList, "btnSelect").PerformClick())

            Assert.Equal("Bob Brown", DataLayerTests.Execute(sDb, "select ContactName from aCustomer where CustomerName = 'Brown Estate'"))
            Assert.Equal("Brown Estate", DataEntryFormTests.Member(frmMain, "txtCustomerName").Text)
            Assert.Equal("Bob Brown", DataEntryFormTests.Member(frmMain, "txtContactName").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ATractorModelOfTheChosenMakeEditedInTheModelListIsSavedAndChosen()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            DataEntryFormTests.Member(frmMain, "cboMake").Text = "Zetor"
            Run(Sub() DataEntryFormTests.Raise(DataEntryFormTests.Member(frmMain, "btnSearchFormTractorModel"), "OnClick", EventArgs.Empty),
                Sub(frmList) Ctl(frmList, "btnEdit").PerformClick(),
                Sub(frmModel)
                    Ctl(frmModel, "txtEngineCylinders").Text = "3"
                    Ctl(frmModel, "btnOK").PerformClick()
                End Sub,
                Sub(frmList)
                    Ctl(frmList, "txtSearch").Text = "zetor"
                    Ctl(frmList, "btnSelect").PerformClick()
                End Sub)

            Assert.Equal(3L, DataLayerTests.Execute(sDb, "select EngineCylinders from aTractor where Model = 'Crystal 150'"))
            Assert.Equal("Crystal 150", DataEntryFormTests.Member(frmMain, "txtModel").Text)
            Assert.Equal("3", DataEntryFormTests.Member(frmMain, "txtEngineCylinders").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ACustomerChosenWithTheCustomerButtonOfACustomerTractorBecomesItsCustomer()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            Run(Sub() DataEntryFormTests.Member(frmMain, "mnuSearchCustomerTractor").PerformClick(),
                Sub(frmList)
                    Ctl(frmList, "txtSearch").Text = "AB12"
                    Ctl(frmList, "btnEdit").PerformClick()
                End Sub,
                Sub(frmCustTractor) Ctl(frmCustTractor, "btnCust").PerformClick(),
                Sub(frmCustomers)
                    Ctl(frmCustomers, "txtSearch").Text = "jones"
                    Ctl(frmCustomers, "btnSelect").PerformClick()
                End Sub,
                Sub(frmCustTractor)
                    Assert.Equal("Jones Ltd", Ctl(frmCustTractor, "cboCustomerName").Text)
                    Ctl(frmCustTractor, "btnOK").PerformClick()
                End Sub,
                Sub(frmList) Ctl(frmList, "btnCancel").PerformClick())

            Assert.Equal(2L, DataLayerTests.Execute(sDb, "select CustomerID from aCustomerTractor where Registration = 'AB12 XYZ'"))
        End Using
    End Sub

    <Fact>
    Public Sub AMakeAddedInTractorMakesIsSavedAndListedAfterTheEditFormsHaveClosed()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            ' The closed edit forms' make lists stay on the view model's makes, which the new make reloads.
            Run(Sub() DataEntryFormTests.Member(frmMain, "mnuSearchCustomerTractor").PerformClick(),
                Sub(frmList) Ctl(frmList, "btnEdit").PerformClick(),
                Sub(frmEdit) Ctl(frmEdit, "btnModel").PerformClick(),
                Sub(frmModels) Ctl(frmModels, "btnSelect").PerformClick(),
                Sub(frmEdit) Ctl(frmEdit, "btnCancel").PerformClick(),
                Sub(frmList) Ctl(frmList, "btnCancel").PerformClick())
            Run(Sub() DataEntryFormTests.Member(frmMain, "mnuSearchTractorModel").PerformClick(),
                Sub(frmList) Ctl(frmList, "btnEdit").PerformClick(),
                Sub(frmEdit) Ctl(frmEdit, "btnCancel").PerformClick(),
                Sub(frmList) Ctl(frmList, "btnCancel").PerformClick())
            Run(Sub() DataEntryFormTests.Member(frmMain, "mnuTractorMake").PerformClick(),
                Sub(frmMakes)
                    Dim tblMakes As DataTable = Ctl(frmMakes, "dgrdManufacturer").DataSource.Tables("xManufacturer")
                    Dim rowMake As DataRow = tblMakes.NewRow()
                    rowMake("Make") = "Claas"
                    tblMakes.Rows.Add(rowMake)
                    Ctl(frmMakes, "btnUpdate").PerformClick()
                End Sub)

            Assert.Equal(0L, DataLayerTests.Execute(sDb, "select EngineManufacturer from xManufacturer where Make = 'Claas'"))
            Dim cboMake As ComboBox = DataEntryFormTests.Member(frmMain, "cboMake")
            Assert.Contains("Claas", cboMake.Items.Cast(Of Object).Select(Function(o) cboMake.GetItemText(o)))
            Dim viewModel As Object = GetType(DynaTestMain).GetField("_masterDataViewModel", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frmMain)
            Assert.Equal({"Fendt", "Zetor"}, CType(viewModel.Tractors, IEnumerable).Cast(Of Object).Select(Function(t) CStr(t.Make)))
            Assert.Equal({1, 2}, CType(viewModel.CustomerTractors, IEnumerable).Cast(Of Object).Select(Function(t) CInt(t.TractorId)))
        End Using
    End Sub

    <Fact>
    Public Sub TestedByDetailsAndTheReportLogoAreSaved()
        Dim sDb As String = Nothing
        Dim sLogo As String = IO.Path.Combine(IO.Path.GetTempPath(), "MasterDataFormTests.png")
        Dim sLogoBefore As String = Settings()("RepLogoImage")
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            Run(Sub() DataEntryFormTests.Member(frmMain, "mnuTested").PerformClick(),
                Sub(frmTested)
                    Ctl(frmTested, "txtTestedBy").Text = "Tom Baker"
                    Ctl(frmTested, "txtDetails").Text = "North Bench Centre"
                    Ctl(frmTested, "radImage").Checked = True
                    CType(frmTested, frmTestedBy).LogoPath = sLogo
                    Ctl(frmTested, "btnOK").PerformClick()
                End Sub)

            Assert.Equal("North Bench Centre", DataLayerTests.Execute(sDb, "select Details from aTester where TestedBy = 'Tom Baker'"))
            Assert.Equal(sLogo, Settings()("RepLogoImage"))
            Dim clsTester As clsInfoTester = GetType(DynaTestMain).GetField("mclsTester", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frmMain)
            Assert.Equal("Tom Baker", clsTester.TesterDetail.sTestedBy)
        End Using
        Settings()("RepLogoImage") = sLogoBefore
    End Sub

    <Fact>
    Public Sub DatabaseAdminOpensTheChosenDatabase()
        Dim sDb As String = Nothing
        Dim sOther As String = DataLayerTests.NewDatabase()
        DataLayerTests.SaveTest(sOther, "Zetor", New Date(2025, 1, 2, 3, 4, 0), "PTO")
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            Run(Sub() DataEntryFormTests.Member(frmMain, "mnuDBAdmin").PerformClick(),
                Sub(frmAdmin)
                    Ctl(frmAdmin, "txtDBLoc").Text = sOther
                    Ctl(frmAdmin, "btnOK").PerformClick()
                End Sub)

            Assert.Equal(sOther, Settings()("DatabaseLocation"))
            Assert.Equal("Zetor", DataEntryFormTests.Member(frmMain, "lblMake").Text)
        End Using
        ' OK saved the location in the test host's settings; a later start must not find it there.
        Settings()("DatabaseLocation") = ""
        Settings().Save()
    End Sub

    Private Shared Function Settings() As ApplicationSettingsBase
        Return GetType(DynaTestMain).Assembly.GetType("DynaTest.My.MySettings").GetProperty("Default").GetValue(Nothing)
    End Function

End Class

Option Strict Off

Imports System.Data
Imports System.Windows.Forms
Imports DynaTest
Imports Xunit

''' <summary>
''' The master data jobs of the main form's menus and buttons: the customer, customer tractor and
''' tractor model lists (frmListView with its edit forms), tractor makes (frmMakeAdmin), tested-by
''' details (frmTestedBy) and database admin (frmDBAdmin, with its maintenance lists in frmList2). The main form is built as in
''' DataEntryFormTests, on a database holding these rows; the dialogs are real and are driven by
''' a timer on the test's thread, one step for each dialog that comes up (FormSteps.Answering).
''' </summary>
<Collection("WinForms")>
Public Class MasterDataFormTests

    ''' <summary>
    ''' Two customers, two models, two customer tractors and two makes. On the blank tables the keys
    ''' run 1 and 2 in insert order, and each customer tractor n links customer n to model n. Later
    ''' tests rely on this: the "CD34" row is customer tractor 2, of customer 2 and model 2.
    ''' </summary>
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
        ' sDb is ByRef, so the caller gets the path while the form goes back for its Using block.
        ' The path is read from the form's private location field.
        sDb = Field(frmMain, "_databaseLocation").DBLocation
        ' The rows arrive after the form has loaded its lists. InvalidateCaches makes the view
        ' model read them again; without it, the dialogs would show the empty lists.
        DataLayerTests.Execute(sDb, csMasterData)
        Field(frmMain, "_masterDataViewModel").InvalidateCaches()
        Return frmMain
    End Function

    <Fact>
    Public Sub ACustomerTractorFoundByTheTypedRegistrationIsLoadedWithItsCustomerAndModel()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            ' A lower-case part of the registration. The assertions below show that the list finds
            ' the stored "CD34 QRS" regardless of case.
            DataEntryFormTests.Member(frmMain, "txtRegistration").Text = "cd34"
            Answering(Sub() DataEntryFormTests.Raise(DataEntryFormTests.Member(frmMain, "btnTractorRegistrationSelect"), "OnClick", EventArgs.Empty),
                      Sub(frmList) Find(frmList, "btnSelect").PerformClick())

            ' Selecting fills the stored registration and pulls in the customer and model linked
            ' to it, so 2200 is model 2's rated speed from csMasterData.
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
            ' Steps go to the windows in the order they come up: the customer list, then the edit
            ' form opened by New, then the list again after OK, where Select chooses the new row.
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuSearchCustomer").PerformClick(),
                      Sub(frmList) Find(frmList, "btnNew").PerformClick(),
                      Sub(frmCustomer)
                          Find(frmCustomer, "txtCustomerName").Text = "Brown Estate"
                          Find(frmCustomer, "txtContactName").Text = "Bob Brown"
                          Find(frmCustomer, "btnOK").PerformClick()
                      End Sub,
                      Sub(frmList) Find(frmList, "btnSelect").PerformClick())

            ' The new customer was written to the database before Select was pressed.
            Assert.Equal("Bob Brown", DataLayerTests.Execute(sDb, "select ContactName from aCustomer where CustomerName = 'Brown Estate'"))
            Assert.Equal("Brown Estate", DataEntryFormTests.Member(frmMain, "txtCustomerName").Text)
            Assert.Equal("Bob Brown", DataEntryFormTests.Member(frmMain, "txtContactName").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SelectOnAListFilteredToNothingLoadsNoCustomerTractorOrModel()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            ' The lists open on their first row, which the filter then takes away.
            For Each sMenu As String In {"mnuSearchCustomer", "mnuSearchCustomerTractor", "mnuSearchTractorModel"}
                ' Each of the three lists gets a search that matches nothing, so Select has no
                ' row, and the main form's boxes stay empty rather than taking the row the list
                ' opened on.
                Answering(Sub() DataEntryFormTests.Member(frmMain, sMenu).PerformClick(),
                          Sub(frmList)
                              Find(frmList, "txtSearch").Text = "no such row"
                              Find(frmList, "btnSelect").PerformClick()
                          End Sub)
            Next

            Assert.Equal("", DataEntryFormTests.Member(frmMain, "txtCustomerName").Text)
            Assert.Equal("", DataEntryFormTests.Member(frmMain, "txtRegistration").Text)
            Assert.Equal("", DataEntryFormTests.Member(frmMain, "txtModel").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ACustomerTractorChosenIsTheSavedTestsCustomerTractorAndModel()
        ' The saved test's engine cylinders (0) are out of range; a blank box saves.
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm("update aTest set EngineCylinders = null;" & csMasterData)
            ' The customer tractor is chosen by registration, as in the first test, and the loaded
            ' saved test is then saved with it.
            DataEntryFormTests.Member(frmMain, "txtRegistration").Text = "cd34"
            Answering(Sub() DataEntryFormTests.Raise(DataEntryFormTests.Member(frmMain, "btnTractorRegistrationSelect"), "OnClick", EventArgs.Empty),
                      Sub(frmList) Find(frmList, "btnSelect").PerformClick())
            ' Takes no steps, so any window the save brings up is closed by Answering's timer.
            Answering(Sub() DataEntryFormTests.Member(frmMain, "btnSaveTest").PerformClick())

            ' All three keys are 2, because the "CD34" row is customer tractor 2, of customer 2
            ' and model 2. The row is found by customer name, so the saved test took the chosen
            ' customer's name as well.
            Assert.Equal("2 2 2", DataLayerTests.Execute(DataEntryFormTests.Settings()("DatabaseLocation"),
                         "select CustomerID || ' ' || CustTractorID || ' ' || TractorID from aTest where CustomerName = 'Jones Ltd'"))
        End Using
    End Sub

    <Fact>
    Public Sub ANewTestAfterALoadedOneIsSavedWithoutTheLoadedTestsKeysAndDyno()
        ' The loaded test is given keys and a dyno serial, so the new test can be checked for not
        ' carrying them over.
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm("update aTest set EngineCylinders = null, CustomerID = 2, CustTractorID = 2, TractorID = 2, DynoSerialNo = 'D7';" & csMasterData)
            DataEntryFormTests.Member(frmMain, "btnNewTest").PerformClick()
            ' Start marks the run's test new so; there is no dyno here.
            DataEntryFormTests.Member(frmMain, "mclsTestInfoMain").RecordState = OleDatabase.RecordStatus.NewItem
            DataEntryFormTests.Member(frmMain, "txtComments").Text = "bench 4"
            Answering(Sub() DataEntryFormTests.Member(frmMain, "btnSaveTest").PerformClick())

            ' ifnull turns each null into "-", so "- - - -" means that both keys, the model and
            ' the dyno serial were all saved empty.
            Assert.Equal("- - - -", DataLayerTests.Execute(DataEntryFormTests.Settings()("DatabaseLocation"),
                         "select ifnull(CustomerID, '-') || ' ' || ifnull(CustTractorID, '-') || ' ' || ifnull(TractorID, '-') || ' ' || ifnull(DynoSerialNo, '-') from aTest where Comments = 'bench 4'"))
        End Using
    End Sub

    <Fact>
    Public Sub NewShowsNoMakeAfterATestWithAMake()
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm("update aTest set Make = 'Zetor';" & csMasterData)
            ' New has to clear the make box and not keep the loaded test's make.
            DataEntryFormTests.Member(frmMain, "btnNewTest").PerformClick()
            Assert.Equal("", DataEntryFormTests.Member(frmMain, "cboMake").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ATractorModelOfTheChosenMakeEditedInTheModelListIsSavedAndChosen()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            DataEntryFormTests.Member(frmMain, "cboMake").Text = "Zetor"
            ' Edit acts on the row the list opens on. The assertions show that this is the chosen
            ' make's model, not model 1, which comes first in the table.
            Answering(Sub() DataEntryFormTests.Raise(DataEntryFormTests.Member(frmMain, "btnSearchFormTractorModel"), "OnClick", EventArgs.Empty),
                      Sub(frmList) Find(frmList, "btnEdit").PerformClick(),
                      Sub(frmModel)
                          Find(frmModel, "txtEngineCylinders").Text = "3"
                          Find(frmModel, "btnOK").PerformClick()
                      End Sub,
                      Sub(frmList)
                          Find(frmList, "txtSearch").Text = "zetor"
                          Find(frmList, "btnSelect").PerformClick()
                      End Sub)

            ' The edited cylinders (4 before) were saved, and Select then put them into the main
            ' form.
            Assert.Equal(3L, DataLayerTests.Execute(sDb, "select EngineCylinders from aTractor where Model = 'Crystal 150'"))
            Assert.Equal("Crystal 150", DataEntryFormTests.Member(frmMain, "txtModel").Text)
            Assert.Equal("3", DataEntryFormTests.Member(frmMain, "txtEngineCylinders").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ACustomerChosenWithTheCustomerButtonOfACustomerTractorBecomesItsCustomer()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            ' The search narrows the list to customer tractor 1, and Edit opens it.
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuSearchCustomerTractor").PerformClick(),
                      Sub(frmList)
                          Find(frmList, "txtSearch").Text = "AB12"
                          Find(frmList, "btnEdit").PerformClick()
                      End Sub,
                      Sub(frmCustTractor) Find(frmCustTractor, "btnCust").PerformClick(),
                      Sub(frmCustomers)
                          ' The customer list that opens from the customer tractor starts on that
                          ' tractor's current customer, customer 1.
                          Assert.Equal("Smith Farm", Find(frmCustomers, "txtSearch").Text)
                          Find(frmCustomers, "txtSearch").Text = "jones"
                          Find(frmCustomers, "btnSelect").PerformClick()
                      End Sub,
                      Sub(frmCustTractor)
                          ' Select in the customer list sets the edit form's customer; OK then
                          ' saves it, and Cancel only closes the outer list.
                          Assert.Equal("Jones Ltd", Find(frmCustTractor, "cboCustomerName").Text)
                          Find(frmCustTractor, "btnOK").PerformClick()
                      End Sub,
                      Sub(frmList) Find(frmList, "btnCancel").PerformClick())

            ' Customer tractor 1 now belongs to customer 2.
            Assert.Equal(2L, DataLayerTests.Execute(sDb, "select CustomerID from aCustomerTractor where Registration = 'AB12 XYZ'"))
        End Using
    End Sub

    <Fact>
    Public Sub AMakeAddedInTractorMakesIsSavedAndListedAfterTheEditFormsHaveClosed()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            ' The closed edit forms' make lists stay on the view model's makes, which the new make reloads.
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuSearchCustomerTractor").PerformClick(),
                      Sub(frmList) Find(frmList, "btnEdit").PerformClick(),
                      Sub(frmEdit) Find(frmEdit, "btnModel").PerformClick(),
                      Sub(frmModels) Find(frmModels, "btnSelect").PerformClick(),
                      Sub(frmEdit) Find(frmEdit, "btnCancel").PerformClick(),
                      Sub(frmList) Find(frmList, "btnCancel").PerformClick())
            ' The model list's edit form is also opened and cancelled, so its make list is one of
            ' those closed before the new make is added.
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuSearchTractorModel").PerformClick(),
                      Sub(frmList) Find(frmList, "btnEdit").PerformClick(),
                      Sub(frmEdit) Find(frmEdit, "btnCancel").PerformClick(),
                      Sub(frmList) Find(frmList, "btnCancel").PerformClick())
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuTractorMake").PerformClick(),
                      Sub(frmMakes)
                          ' The row goes straight into the grid's data table, and Update saves it.
                          Dim tblMakes As DataTable = Find(frmMakes, "dgrdManufacturer").DataSource.Tables("xManufacturer")
                          Dim rowMake As DataRow = tblMakes.NewRow()
                          rowMake("Make") = "Claas"
                          tblMakes.Rows.Add(rowMake)
                          Find(frmMakes, "btnUpdate").PerformClick()
                      End Sub)

            ' The new make is stored with EngineManufacturer 0, not null.
            Assert.Equal(0L, DataLayerTests.Execute(sDb, "select EngineManufacturer from xManufacturer where Make = 'Claas'"))
            Dim cboMake As ComboBox = DataEntryFormTests.Member(frmMain, "cboMake")
            ' The main form's make box lists the new make, so it was reloaded after the update.
            Assert.Contains("Claas", cboMake.Items.Cast(Of Object).Select(Function(o) cboMake.GetItemText(o)))
            Dim viewModel As Object = Field(frmMain, "_masterDataViewModel")
            ' Reloading the makes leaves the view model's models and customer tractors as they
            ' were.
            Assert.Equal({"Fendt", "Zetor"}, CType(viewModel.Tractors, IEnumerable).Cast(Of Object).Select(Function(t) CStr(t.Make)))
            Assert.Equal({1, 2}, CType(viewModel.CustomerTractors, IEnumerable).Cast(Of Object).Select(Function(t) CInt(t.TractorId)))
        End Using
    End Sub

    ''' <summary>
    ''' The first make typed into the empty list, as the grid gets it: entered, a key typed into its
    ''' cell and Enter (the next row).
    ''' </summary>
    <Fact>
    Public Sub TheFirstMakeTypedIntoAnEmptyMakeListIsSaved()
        ' No master data here, so the make list opens empty.
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm()
            Dim sDb As String = DataEntryFormTests.Settings()("DatabaseLocation")
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuTractorMake").PerformClick(),
                      Sub(frmMakes)
                          Dim dgrdMakes As DataGrid = Find(frmMakes, "dgrdManufacturer")
                          ' The grid gets Enter as it would when focus arrives.
                          DataEntryFormTests.Raise(dgrdMakes, "OnEnter", EventArgs.Empty)
                          Dim txtMake As DataGridTextBox = CType(dgrdMakes.TableStyles(0).GridColumnStyles(0), DataGridTextBoxColumn).TextBox
                          ' A key press in the cell's text box starts the edit, as typing would.
                          DataEntryFormTests.Raise(txtMake, "OnKeyPress", New KeyPressEventArgs("C"c))
                          txtMake.Text = "Claas"
                          ' Moving the current cell to row 1 commits row 0, as Enter would.
                          dgrdMakes.CurrentCell = New DataGridCell(1, 0)
                          Find(frmMakes, "btnUpdate").PerformClick()
                      End Sub)

            ' group_concat over every make gives exactly the typed make, so one row was saved with
            ' it and no other row with a make.
            Assert.Equal("Claas", DataLayerTests.Execute(sDb, "select group_concat(Make) from xManufacturer").ToString())
        End Using
    End Sub

    <Fact>
    Public Sub TestedByDetailsAndTheReportLogoAreSaved()
        Dim sDb As String = Nothing
        Dim sLogo As String = IO.Path.Combine(IO.Path.GetTempPath(), "MasterDataFormTests.png")
        ' The logo setting is shared with the other tests, so it is kept here and put back at the
        ' end.
        Dim sLogoBefore As String = DataEntryFormTests.Settings()("RepLogoImage")
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuTested").PerformClick(),
                      Sub(frmTested)
                          Find(frmTested, "txtTestedBy").Text = "Tom Baker"
                          Find(frmTested, "txtDetails").Text = "North Bench Centre"
                          Find(frmTested, "radImage").Checked = True
                          CType(frmTested, frmTestedBy).LogoPath = sLogo
                          Find(frmTested, "btnOK").PerformClick()
                      End Sub)

            Assert.Equal("North Bench Centre", DataLayerTests.Execute(sDb, "select Details from aTester where TestedBy = 'Tom Baker'"))
            Assert.Equal(sLogo, DataEntryFormTests.Settings()("RepLogoImage"))
            ' The main form's tester object also holds the details that were saved.
            Dim clsTester As clsInfoTester = Field(frmMain, "mclsTester")
            Assert.Equal("Tom Baker", clsTester.TesterDetail.sTestedBy)

            ' A saved logo file gone when Tested By opens: OK keeps its path, not the message shown.
            Dim sGone As String = IO.Path.Combine(IO.Path.GetTempPath(), "MasterDataFormTests-gone.png")
            ' Makes sure no file exists at the path.
            IO.File.Delete(sGone)
            DataEntryFormTests.Settings()("RepLogoImage") = sGone
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuTested").PerformClick(),
                      Sub(frmTested) Find(frmTested, "btnOK").PerformClick())
            ' OK leaves the missing path in the setting.
            Assert.Equal(sGone, DataEntryFormTests.Settings()("RepLogoImage"))
        End Using
        ' Put back after the form is closed, so later tests see the logo setting as it was.
        DataEntryFormTests.Settings()("RepLogoImage") = sLogoBefore
    End Sub

    <Fact>
    Public Sub DatabaseAdminOpensTheChosenDatabase()
        Dim sDb As String = Nothing
        Dim sOther As String = DataLayerTests.NewDatabase()
        ' A second database holding one test, so switching to it shows up in the main form.
        DataLayerTests.SaveTest(sOther, "Zetor", New Date(2025, 1, 2, 3, 4, 0), "PTO")
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuDBAdmin").PerformClick(),
                      Sub(frmAdmin)
                          Find(frmAdmin, "txtDBLoc").Text = sOther
                          Find(frmAdmin, "btnOK").PerformClick()
                      End Sub)

            Assert.Equal(sOther, DataEntryFormTests.Settings()("DatabaseLocation"))
            ' The main form now shows the other database's test.
            Assert.Equal("Zetor", DataEntryFormTests.Member(frmMain, "lblMake").Text)
        End Using
        ' OK saved the location in the test host's settings; a later start must not find it there.
        DataEntryFormTests.Settings()("DatabaseLocation") = ""
        DataEntryFormTests.Settings().Save()
    End Sub

    ''' <summary>
    ''' In a maintenance list (frmList2) sorted by sColumn downwards, deletes the rows of aiIDs one
    ''' Delete at a time, sorts it back (the deleted rows stay hidden), then presses sClose.
    ''' </summary>
    Private Shared Sub DeleteRows(ByVal frmList As Form, ByVal sColumn As String, ByVal sClose As String, ParamArray aiIDs() As Integer)
        Dim dgrdList As DataGridView = Find(frmList, "dgrdList2")
        ' Sorting downwards, then upwards after the deletes, shows that the deleted rows stay in
        ' Rows but stay hidden.
        dgrdList.Sort(dgrdList.Columns(sColumn), System.ComponentModel.ListSortDirection.Descending)
        For Each iID As Integer In aiIDs
            For Each rowList As DataGridViewRow In dgrdList.Rows
                ' Selects only the row whose ID matches and clears all the others, so each Delete
                ' acts on that one row.
                rowList.Selected = (CInt(rowList.Cells(sColumn).Value) = iID)
            Next
            Find(frmList, "btnDelete").PerformClick()
        Next
        dgrdList.Sort(dgrdList.Columns(sColumn), System.ComponentModel.ListSortDirection.Ascending)
        ' Deleted rows stay in Rows but are hidden, so the visible count is the total less the
        ' number deleted.
        Assert.Equal(dgrdList.Rows.Count - aiIDs.Length, dgrdList.Rows.Cast(Of DataGridViewRow).Count(Function(rowList) rowList.Visible))
        ' The tests below show Select keeping the deletes and Cancel dropping them.
        Find(frmList, sClose).PerformClick()
    End Sub

    <Fact>
    Public Sub DatabaseAdminListsDeleteTheTestsAndCustomersDeletedThereAndNothingOnCancel()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            ' Two more tests, saved after the form opened, are deleted by their keys; the form's
            ' own saved test stays.
            Dim aiTests() As Integer = {DataLayerTests.SaveTest(sDb, "Zetor", New Date(2025, 1, 2, 3, 4, 0)),
                                        DataLayerTests.SaveTest(sDb, "Zetor", New Date(2025, 1, 3, 3, 4, 0))}
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuDBAdmin").PerformClick(),
                      Sub(frmAdmin) Find(frmAdmin, "btnTests").PerformClick(),
                      Sub(frmList) DeleteRows(frmList, "TestID", "btnSelect", aiTests),
                      Sub(frmAdmin) Find(frmAdmin, "btnCustomers").PerformClick(),
                      Sub(frmList) DeleteRows(frmList, "CustomerID", "btnSelect", 1),
                      Sub(frmAdmin) Find(frmAdmin, "btnTractorModels").PerformClick(),
                      Sub(frmList) DeleteRows(frmList, "TractorID", "btnCancel", 1),
                      Sub(frmAdmin) Find(frmAdmin, "btnCancel").PerformClick())

            ' Only the form's own saved test is left.
            Assert.Equal(1L, DataLayerTests.Execute(sDb, "select count(*) from aTest"))
            Assert.Equal(3L, DataLayerTests.Execute(sDb, "select count(*) from aTestData"))
            Assert.Equal("Jones Ltd", DataLayerTests.Execute(sDb, "select group_concat(CustomerName) from aCustomer"))
            ' Deleting customer 1 also removed its customer tractor, "AB12".
            Assert.Equal("CD34 QRS", DataLayerTests.Execute(sDb, "select group_concat(Registration) from aCustomerTractor"))
            ' The model delete was closed with Cancel, so both models remain.
            Assert.Equal(2L, DataLayerTests.Execute(sDb, "select count(*) from aTractor"))
        End Using
    End Sub

    <Fact>
    Public Sub TheSearchBoxOfADatabaseAdminListShowsTheRowsThatMatch()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuDBAdmin").PerformClick(),
                      Sub(frmAdmin) Find(frmAdmin, "btnCustomers").PerformClick(),
                      Sub(frmList)
                          ' A lower-case search matches part of a customer name.
                          Find(frmList, "txtSearch").Text = "smith"
                          Dim dgrdList As DataGridView = Find(frmList, "dgrdList2")
                          ' Only the first customer's row stays visible.
                          Assert.Equal({"Smith Farm"}, dgrdList.Rows.Cast(Of DataGridViewRow).Where(Function(rowList) rowList.Visible).Select(Function(rowList) CStr(rowList.Cells("CustomerName").Value)))
                          Find(frmList, "btnCancel").PerformClick()
                      End Sub,
                      Sub(frmAdmin) Find(frmAdmin, "btnCancel").PerformClick())
        End Using
    End Sub

    <Fact>
    Public Sub DatabaseAdminListsDeleteAModelWithoutAMakeAndATractorOfItWithoutACustomer()
        Dim sDb As String = Nothing
        Using frmMain As DynaTestMain = NewMainForm(sDb)
            ' A model with no make, and a customer tractor 3 of it with no customer.
            DataLayerTests.Execute(sDb, "insert into aTractor (Model) values ('Unknown'); insert into aCustomerTractor (TractorID, Registration) values (3, 'EF56 TUV')")
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuDBAdmin").PerformClick(),
                      Sub(frmAdmin) Find(frmAdmin, "btnTractors").PerformClick(),
                      Sub(frmList) DeleteRows(frmList, "CustTractorID", "btnSelect", 3),
                      Sub(frmAdmin) Find(frmAdmin, "btnTractorModels").PerformClick(),
                      Sub(frmList) DeleteRows(frmList, "TractorID", "btnSelect", 3),
                      Sub(frmAdmin) Find(frmAdmin, "btnCancel").PerformClick())

            Assert.Equal(2L, DataLayerTests.Execute(sDb, "select count(*) from aCustomerTractor"))
            ' Both new rows are gone, and the master data is untouched.
            Assert.Equal(2L, DataLayerTests.Execute(sDb, "select count(*) from aTractor"))
        End Using
    End Sub

End Class

' Controls which commands and fields of the main test form can be used, and moves between the
' stored tests. AccessControls turns the screen state, the dyno link state and compare mode into
' enabled flags, read-only fields, icons and captions, then asks the view model to requery its
' commands. The navigation buttons only forward to the view model's navigate commands. The
' Executing handler can cancel a move when CheckSave refuses it, and LoadTestFromNavigation moves
' the aTest binding to the chosen row before loading that test. The find, compare and master-data
' search handlers open dialogs, load what was picked and, in most cases, call AccessControls again
' so the controls match the new state.
Option Strict Off
Option Explicit On

Imports System.Text

Imports CalleVik.DomainObjects
Imports DynaTest.Views
Imports DynaTest.DomainObjects

Imports CommBase
Imports CommonCsLib
Imports CommonVBLib
Imports CommonVBLib.General
Imports CalleVik
Imports CalleVik.Commands
Imports CalleVik.DomainObjects.Master
Imports DynaTest.Enums

Partial Public Class DynaTestMain
	Inherits System.Windows.Forms.Form

#Region "Screen Display"
	''' <summary>
	''' Recomputes the whole enabled, read-only, icon and caption state of the form from scratch. It
	''' works in two stages: first from ScreenState, then from the dyno's control mode. It reads the
	''' aTest binding count and the view model's CanExecute values, so call it after anything that
	''' changes the screen state, the loaded test list or compare mode. Every flag starts False, so
	''' any state the Select does not handle leaves the controls it governs disabled.
	''' </summary>
	Private Sub AccessControls()
		Dim bNewEnable As Boolean
		Dim bSearchEnabled As Boolean
		Dim mbSaveEnabled As Boolean
		Dim iTestCount As Integer
        Dim bSaveEnabled As Boolean
        Dim bDataSheetDisplay As Boolean
        Dim bRatedSpeedEnabled As Boolean
        Dim bCompareEnabled As Boolean
        Dim bAutoEnabled As Boolean
        Dim bConstEnabled As Boolean
        Dim bTestControlEnabled As Boolean
        Dim bControlField As Boolean
        Dim bControlPower As Boolean
        Dim bControlSpeed As Boolean
        Dim bTestingInProgress As Boolean
        Dim bRetrievingTest As Boolean

        bSaveEnabled = False
        bNewEnable = False
        bSearchEnabled = False
        bDataSheetDisplay = False
        bRatedSpeedEnabled = False
        bCompareEnabled = False
        bTestControlEnabled = False
        bTestingInProgress = False
        bRetrievingTest = False
        mbSaveEnabled = False

        DisplayTestNo()

        ' CompareMode is the menu's checked state, and it only counts while the menu is enabled.
        ' It is separate from the m_compareMode field that is used in the FromDatabase case.
        Dim CompareMode As Boolean = mnuCompare.Enabled AndAlso mnuCompare.Checked
        Dim bSearchingTest As Boolean

        ' This is the number of aTest rows currently in the binding. When a search has filtered
        ' the list, it is smaller than miTotalTests.
        iTestCount = Me.BindingContext(dsTest, "aTest").Count

        Select Case ScreenState
            Case ScreenStatus.Cleared
                bNewEnable = mclsDynoState.CommsActive
                mbSaveEnabled = True
                bSearchEnabled = False
                ' The list counts as filtered when rows are shown and either their number differs
                ' from miTotalTests or no total is known. For example, 12 total and 3 shown gives
                ' True, and the find button becomes "show all". With 12 total and 12 shown it
                ' stays False. An empty list is never filtered.
                bSearchingTest = (iTestCount > 0) AndAlso (miTotalTests <> iTestCount OrElse miTotalTests = 0)
                bDataSheetDisplay = True
                bRatedSpeedEnabled = True
                bTestControlEnabled = True

            ' While a test is running, every flag from this stage stays False. Only the dyno-mode
            ' stage below can enable test controls.
            Case ScreenStatus.InProgress
                bTestingInProgress = True

            Case ScreenStatus.Completed, ScreenStatus.ConnectionError
                bNewEnable = mclsDynoState.CommsActive
                mbSaveEnabled = Not (mclsDynoState.Data And DataValid)
                mbSaveEnabled = True
                bSearchEnabled = True
                bSearchingTest = (iTestCount > 0) AndAlso (miTotalTests <> iTestCount OrElse miTotalTests = 0)
                bDataSheetDisplay = True
                bSaveEnabled = mclsDynoState.Data And DataValid
                bTestControlEnabled = True
                bRatedSpeedEnabled = True

            ' For a test loaded from the database, comparing is allowed. While m_compareMode is
            ' set, editing, rated-speed entry and saving stay off, so the compared data cannot be
            ' edited or saved.
            Case ScreenStatus.FromDatabase
                bNewEnable = mclsDynoState.CommsActive
                bSearchEnabled = True
                bSearchingTest = (iTestCount > 0) AndAlso (miTotalTests <> iTestCount OrElse miTotalTests = 0)
                bCompareEnabled = True
                bTestControlEnabled = True
                bRetrievingTest = DataValid
                If Not m_compareMode Then
                    bDataSheetDisplay = True
                    bRatedSpeedEnabled = True
                    bSaveEnabled = DataValid
                End If

            ' After a system error, saving is the only action that may be enabled.
            Case ScreenStatus.SystemError
                bSaveEnabled = DataValid

        End Select

        ' These use the screen-state value of bTestControlEnabled, which is computed before the
        ' flag is reset further down. The First and Last buttons are set again at the end of the
        ' method by NavFirstEnableOrDisable and NavLastEnableOrDisable.
        btnNavFirst.Enabled = (bTestControlEnabled AndAlso (_viewModel.NavigateToFirstTestCommand.CanExecute))
        btnNavLast.Enabled = (bTestControlEnabled AndAlso (_viewModel.NavigateToLastTestCommand.CanExecute))
        btnNavNext.Enabled = (bTestControlEnabled AndAlso (_viewModel.NavigateToNextTestCommand.CanExecute))
        btnNavPrev.Enabled = (bTestControlEnabled AndAlso (_viewModel.NavigateToPreviousTestCommand.CanExecute))

        mnuSave.Enabled = bSaveEnabled
        btnSaveTest.Enabled = bSaveEnabled

        ' Printing to the dyno is offered only while saving is possible and no dyno print is
        ' running. It also needs an active link and the printer flag set in the last dyno data.
        If (bSaveEnabled) Then
			If PrintingDyno Then mnuPrintDyno.Enabled = False Else mnuPrintDyno.Enabled = mclsDynoState.CommsActive AndAlso mclsDynoState.LastDynoData.uMode.bPrinterEnabled
		Else
			mnuPrintDyno.Enabled = False
		End If

        ' mbSaveEnabled is True only in the Cleared, Completed and ConnectionError states. In
        ' those states the New button is shown as Discard, with the cancel icon and the "Discard"
        ' tag. In every other state it is shown as New. With Option Strict Off, the Object that
        ' IIf returns is converted late.
        btnNewTest.ToolTipText = mresStrings.GetString(IIf(mbSaveEnabled, "tDiscardTest", "iTestNone"))
        btnNewTest.Image = IIf(mbSaveEnabled, My.Resources.Cancel_32x32, My.Resources.New_32x32)
        btnNewTest.Tag = IIf(mbSaveEnabled, "Discard", "New")

		mnuNew.Enabled = (bNewEnable OrElse bTestControlEnabled)
        ' The New button stays clickable if any of the three flags holds, so Discard remains
        ' available even when the link is down.
        btnNewTest.Enabled = (bNewEnable OrElse mbSaveEnabled OrElse bTestControlEnabled)

        mnuSearchTest.Enabled = (bSearchEnabled OrElse bSearchingTest)
        btnSearchCustomer.Enabled = bSearchEnabled
        btnFindTest.Enabled = bSearchEnabled
        ' The find button and menu act as a toggle. While the list is filtered they offer "show
        ' all", and otherwise they offer the find dialog. FindTest makes the same choice by
        ' comparing the counts.
        btnFindTest.Image = IIf(bSearchingTest, My.Resources.Cancel_Find_32x32, My.Resources.Find_32x32)
        btnFindTest.ToolTipText = IIf(bSearchingTest, mresStrings.GetString("tShowAll"), mresStrings.GetString("tFindTest"))
        mnuSearchTest.Image = IIf(bSearchingTest, My.Resources.Cancel_Find_16x16, My.Resources.Find_16x16)
        mnuSearchTest.Text = IIf(bSearchingTest, mresStrings.GetString("iShowAll"), mresStrings.GetString("iFind") & "...")

        mnuCompare.Enabled = bCompareEnabled
        btnCompareTest.Enabled = bCompareEnabled

        btnCompareTest.Image = IIf(CompareMode, My.Resources.Cancel_Compare_32x32, My.Resources.Compare_32x32)
        btnCompareTest.ToolTipText = IIf(CompareMode, mresStrings.GetString("tUncompareTests"), mresStrings.GetString("tCompareTests"))
        mnuCompare.Image = IIf(CompareMode, My.Resources.Cancel_Compare_16x16, My.Resources.Compare_16x16)
        mnuCompare.Text = IIf(CompareMode, mresStrings.GetString("iUncompareTest"), mresStrings.GetString("iCompare"))

        ' Printing and page setup need both a valid test from the database and PrintAllowed.
        mnuPageSet.Enabled = (bRetrievingTest And PrintAllowed)
        mnuPrint.Enabled = (bRetrievingTest And PrintAllowed)
        mnuPrintPreview.Enabled = (bRetrievingTest And PrintAllowed)
        btnPrint.Enabled = (bRetrievingTest And PrintAllowed)

        ' Import, export and the master-data searches are allowed while the data sheet is editable
        ' or while tests are being compared.
        mnuImport.Enabled = (bDataSheetDisplay OrElse CompareMode)
        mnuExportMultiple.Enabled = (bDataSheetDisplay OrElse CompareMode)

        btnSearchCustomer.Enabled = (bDataSheetDisplay OrElse CompareMode)
        btnSearchCustomerTractor.Enabled = (bDataSheetDisplay OrElse CompareMode)
        btnSearchTractorModel.Enabled = (bDataSheetDisplay OrElse CompareMode)

        mnuSearchCustomer.Enabled = (bDataSheetDisplay OrElse CompareMode)
        mnuSearchCustomerTractor.Enabled = (bDataSheetDisplay OrElse CompareMode)
        mnuSearchTractorModel.Enabled = (bDataSheetDisplay OrElse CompareMode)

        mnuTested.Enabled = bDataSheetDisplay
        mnuDBAdmin.Enabled = bDataSheetDisplay
        mnuTractorMake.Enabled = bDataSheetDisplay
        mnuComms.Enabled = bDataSheetDisplay
        mnuLanguages.Enabled = True
        mnuAutoSetup.Enabled = bDataSheetDisplay
        mnuSpeedProgram.Enabled = bDataSheetDisplay

        'HELP
        mnuHelpRef.Enabled = True
        btnHelp.Enabled = True
        mnuHelpAbout.Enabled = True
        mnuHelpRegistration.Enabled = bDataSheetDisplay

        'Group Frames
        ControlsMode(tbpTractor, bDataSheetDisplay)
        txtComments.ReadOnly = Not bDataSheetDisplay
        ' The back colour is forced to Window so that read-only boxes do not turn grey.
        txtComments.BackColor = SystemColors.Window

        ControlsMode(tbpCustomer, bDataSheetDisplay)
        ControlsMode(tbpConditions, bDataSheetDisplay)
        txtFuelConsumption.ReadOnly = True
        txtPTORatedSpeed.ReadOnly = Not bRatedSpeedEnabled
        txtEngineRatedSpeed.ReadOnly = Not bRatedSpeedEnabled
        txtPTORatedSpeed.BackColor = SystemColors.Window
        txtEngineRatedSpeed.BackColor = SystemColors.Window

        ' The second stage starts here. The flags are reset so the test-control panel and the
        ' set-point boxes depend only on the dyno mode, not on the screen state.
        bAutoEnabled = False
        bConstEnabled = False
        bTestControlEnabled = False
        bControlSpeed = False
        bControlPower = False
        bControlField = False

        ' With no link, or with a dyno error, the mode selectors stay usable and nothing else
        ' does. With a link, they are usable only while no test is running.
        If mclsDynoState IsNot Nothing AndAlso mclsDynoState.CommsActive AndAlso Not DynoError Then

            If bTestingInProgress Then
                Select Case mclsDynoState.UserMode
                    ' In AUTO mode, the power set-point is opened only during warm-up. In the
                    ' other AUTO phases the panel stays locked.
                    Case DynoState.CtrlMode.AUTOMode
                        If mclsDynoState.TestState = DynoState.TestStatus.WarmUpInProgress Then
                            bTestControlEnabled = True
                            bControlPower = True
                        End If
                    Case DynoState.CtrlMode.FIELD
                        bControlField = True
                        bConstEnabled = True
                        bTestControlEnabled = True
                    Case DynoState.CtrlMode.SPEED
                        bControlSpeed = True
                        bConstEnabled = True
                        bTestControlEnabled = True
                    Case DynoState.CtrlMode.POWER
                        bControlPower = True
                        bConstEnabled = True
                        bTestControlEnabled = True
                    ' In a speed program the panel is enabled, but no set-point box is.
                    Case DynoState.CtrlMode.SPEEDPROGRAM
                        bTestControlEnabled = True
                End Select
			Else
                bAutoEnabled = True
                bConstEnabled = True
			End If
        Else
            bAutoEnabled = True
            bConstEnabled = True
        End If

		'Menus
        mnuAuto.Enabled = bAutoEnabled
        mnuConst.Enabled = bConstEnabled
        mnuDirect.Enabled = bConstEnabled
        mnuPower.Enabled = bConstEnabled
        mnuSpeedProgram.Enabled = bAutoEnabled
        mnuStart.Enabled = True
        mnuStop.Enabled = True

        'Test Control
        '*********** Test Control Section ***************
        panTestControlInner.Enabled = bTestControlEnabled

        'Mode's
        radModeAuto.Enabled = bAutoEnabled OrElse Not mclsDynoState.CommsActive
        cboAutoMode.Enabled = bAutoEnabled OrElse Not mclsDynoState.CommsActive
        btnAutomaticTestConfig.Enabled = bAutoEnabled OrElse Not mclsDynoState.CommsActive
        btnSpeedProgram.Enabled = bAutoEnabled OrElse Not mclsDynoState.CommsActive

        radModeConst.Enabled = bConstEnabled OrElse Not mclsDynoState.CommsActive
        radModeDirect.Enabled = bConstEnabled OrElse Not mclsDynoState.CommsActive
        radModePower.Enabled = bConstEnabled OrElse Not mclsDynoState.CommsActive
        radModeSpeedProgram.Enabled = bAutoEnabled OrElse Not mclsDynoState.CommsActive

        'Set Points
        txtControlField.Enabled = bControlField
        txtControlPower.Enabled = bControlPower
        txtControlSpeed.Enabled = bControlSpeed

        ' A disabled set-point box gets the Control colour, and an enabled one gets the Window
        ' colour.
        txtControlField.BackColor = IIf(bControlField, SystemColors.Window, SystemColors.Control)
        txtControlPower.BackColor = IIf(bControlPower, SystemColors.Window, SystemColors.Control)
        txtControlSpeed.BackColor = IIf(bControlSpeed, SystemColors.Window, SystemColors.Control)

        ' The commands are requeried before the First and Last buttons are finally set, so that
        ' CanExecute reflects the state just applied.
        _viewModel.QueryCanExecuteAll()

        NavFirstEnableOrDisable()
        NavLastEnableOrDisable()
	End Sub


#Region "Navigation Buttons - First & Last"

    ''' <summary>
    ''' This enables First only when IsDbNavigation holds and the command can run. Because
    ''' AccessControls calls it last, this result replaces the value set earlier in that method.
    ''' </summary>
    Public Sub NavFirstEnableOrDisable()
        Me.btnNavFirst.Enabled = IsDbNavigation AndAlso _viewModel.NavigateToFirstTestCommand.CanExecute
    End Sub

    Public Sub NavLastEnableOrDisable()
        Me.btnNavLast.Enabled = IsDbNavigation AndAlso _viewModel.NavigateToLastTestCommand.CanExecute
    End Sub

    ''' <summary>
    ''' Stored-test navigation is allowed in the Cleared, Completed, ConnectionError and
    ''' FromDatabase states. It is not allowed in InProgress, SystemError or any other state.
    ''' </summary>
    Public ReadOnly Property IsDbNavigation As Boolean
        Get
            Dim result As Boolean = False
            Select Case ScreenState
                Case ScreenStatus.Cleared, ScreenStatus.Completed, ScreenStatus.ConnectionError, ScreenStatus.FromDatabase
                    result = True
            End Select

            Return result
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Sets every TextBox and RichTextBox under ParentControl to read-only or editable, and
    ''' recurses only into GroupBox and Panel children. Other control types, such as combo boxes,
    ''' keep their state. ReadWrite True makes the boxes editable.
    ''' </summary>
    Public Shared Sub ControlsMode(ByRef ParentControl As Control, ByVal ReadWrite As Boolean)
        For Each Ctrl As Control In ParentControl.Controls

            If TypeOf Ctrl Is TextBox OrElse TypeOf Ctrl Is RichTextBox Then
                ' TextBox and RichTextBox both derive from TextBoxBase, so one cast covers both.
                DirectCast(Ctrl, TextBoxBase).ReadOnly = Not ReadWrite
                Ctrl.BackColor = SystemColors.Window
            ElseIf TypeOf Ctrl Is GroupBox OrElse TypeOf Ctrl Is Panel Then
                ControlsMode(Ctrl, ReadWrite)
            End If
        Next
    End Sub
#End Region

#Region "Navigation Buttons"

#Region "TestList Navigation"
    ''' <summary>
    ''' The buttons only run the view model's commands. Whether a move happens is decided by the
    ''' command's Executing and Execute events.
    ''' </summary>
    Private Sub btnNavFirst_Click(sender As System.Object, e As EventArgs) Handles btnNavFirst.Click
        _viewModel.NavigateToFirstTestCommand.Execute(sender, New ExecuteCommandEventArgs())
    End Sub

    Private Sub btnNavPrev_Click(sender As System.Object, e As EventArgs) Handles btnNavPrev.Click
        _viewModel.NavigateToPreviousTestCommand.Execute(sender, New ExecuteCommandEventArgs())
    End Sub

    ''' <summary>
    ''' Runs before any navigate command. If CheckSave returns False, the move is cancelled and the
    ''' current test stays in place. If CheckSave throws, the error is shown and e.Cancel is left as
    ''' it was.
    ''' </summary>
    Private Sub When_NavigateToATestCommand_Executing(sender As Object, e As Commands.ExecutingCommandEventArgs)
        Try
            If Not CheckSave(False, False, False) Then
                e.Cancel = True
            End If
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Information, ex.Message, mresStrings.GetString("tError"), False)
        End Try
    End Sub

    ''' <summary>
    ''' After a move, focus goes to the details tab.
    ''' </summary>
    Private Sub When_NavigateToATestCommand_Execute(sender As Object, e As Commands.ExecuteCommandEventArgs)
        Me.tabDetails.Focus()
    End Sub


    ''' <summary>
    ''' Moves the aTest binding to the row with the given id and loads that test. If there is no id,
    ''' the screen is cleared instead. An id of -1 is treated the same as no id.
    ''' </summary>
    Private Sub LoadTestFromNavigation(newTestId As Integer?)
        Dim nav As Integer
        If newTestId.HasValue Then
            nav = newTestId.Value
        Else
            nav = -1
        End If
        If nav = -1 Then
            RefreshTest(Nothing)
            AccessControls()
        Else
            Dim boolRefreshedASavedTest As Boolean
            Dim testRows = dsTest.aTest.AsEnumerable()
            Dim pos As Integer = 0
            ' The loop does not stop at a match. If several rows carry the id, the last one sets
            ' the binding position. If none does, the position is left unchanged.
            For Each testRow As TestEntityDataSet.aTestRow In testRows
                If DirectCast(testRow.Item("TestID"), Integer) = nav Then
                    Me.BindingContext.Item(dsTest, "aTest").Position = pos
                End If
                pos += 1
            Next

            LoadTest(nav, False, boolRefreshedASavedTest)
            ' AcceptChanges runs after the load, so the freshly loaded values are not seen as
            ' edits.
            _viewModel.AcceptChanges()

            ' A lifted comparison yields Nothing when either side is Nothing. In that case the
            ' outer If is entered, but the HasValue check below still skips the push. The summary
            ' is pushed only when a saved test was refreshed and the ids are equal.
            Dim testIdMatch As Boolean? = _viewModel.CurrentTestTestId = newTestId

            If Not testIdMatch.HasValue OrElse testIdMatch Then
                If boolRefreshedASavedTest AndAlso testIdMatch.HasValue Then
                    PushNewSummaryToViewModel()
                End If
            End If
        End If

    End Sub

    Private Sub btnNavNext_Click(sender As System.Object, e As EventArgs) Handles btnNavNext.Click
        _viewModel.NavigateToNextTestCommand.Execute(sender, New ExecuteCommandEventArgs())
    End Sub


    ''' <summary>
    ''' Runs the Last command directly. The Executing handler still runs CheckSave, so "without
    ''' check" only means no CheckSave call here.
    ''' </summary>
    Private Sub GotoLastTestWithoutCheck()
        _viewModel.NavigateToLastTestCommand.Execute(Me, New ExecuteCommandEventArgs())
    End Sub

    ''' <summary>
    ''' Runs CheckSave with the caller's auto-save and refresh options first, and moves to the last
    ''' test only if it returns True.
    ''' </summary>
    Private Sub GotoLastTestWithCheck(Optional ByVal bAutoSave As Boolean = False,
                                      Optional ByVal bNoAutoRefresh As Boolean = True)
        If CheckSave(bAutoSave, bNoAutoRefresh, False) Then
            GotoLastTestWithoutCheck()
        End If
    End Sub


    Private Sub btnNavLast_Click(sender As System.Object, e As EventArgs) Handles btnNavLast.Click
        _viewModel.NavigateToLastTestCommand.Execute(sender, New ExecuteCommandEventArgs())
    End Sub
#End Region

#Region "Find Test"
    ''' <summary>
    ''' Acts as a toggle. If the binding count differs from miTotalTests, a search filter is active,
    ''' so it shows all tests and clears the view model's filter. Otherwise it checks for unsaved
    ''' data and opens the search.
    ''' </summary>
    Private Sub FindTest(sender As Object, e As EventArgs) Handles mnuSearchTest.Click, btnFindTest.Click
        Try
            If miTotalTests <> Me.BindingContext(dsTest, "aTest").Count Then
                ShowAllTests()
                _viewModel.FilterToTestIds = Nothing
            Else
                DataValidCheck()
                If CheckSave(False, False, False) Then
                    SearchTest()
                End If
                AccessControls()
            End If

            ' The commands are requeried on both paths, because either path changes the list the
            ' navigate commands work on.
            _viewModel.QueryCanExecuteAll()
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

    ''' <summary>
    ''' The menu's checked state decides the direction. Leaving compare mode clears
    ''' mclsTestInfoCompare after the controls are reset. Entering it needs CheckSave to pass, and
    ''' the controls are updated before the compared test is loaded.
    ''' </summary>
    Private Sub CompareTest(sender As Object, e As EventArgs) Handles mnuCompare.Click, btnCompareTest.Click
        If mnuCompare.Checked Then
            CompareSetup(False)
            _viewModel.CompareTests = False
            AccessControls()
            mclsTestInfoCompare.Clear()
        Else
            DataValidCheck()

            If CheckSave(False, False, False) Then
                CompareSetup(True)
                _viewModel.CompareTests = True
                AccessControls()
                LoadCompareTest()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes with the text of the displayed test id label. LoadTestFromNavigation, by contrast,
    ''' passes Nothing to clear the screen. Nothing refreshes if CheckSave refuses.
    ''' </summary>
    Private Sub ShowAllTests()
        DataValidCheck()
        If CheckSave(False, True, False) Then
            RefreshTest(lblTestIDTestData.Text)
        End If
    End Sub

    Private Sub mnuShowAll_Click(sender As Object, e As EventArgs)
        Try
            ShowAllTests()
            _viewModel.FilterToTestIds = Nothing
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), False)
        End Try
    End Sub


    ''' <summary>
    ''' Runs two dialogs in sequence. The search dialog builds the criteria and result set, and
    ''' frmList2 lets the user pick a test. Returns True only when both dialogs end with OK. Both
    ''' forms are disposed in Finally blocks. Errors from the list stage are wrapped and shown by
    ''' the outer handler.
    ''' </summary>
    Private Function SearchTest() As Boolean
        Dim frmSearch As frmSearch = Nothing
        Dim frmList2 As frmList2 = Nothing
        Dim TestIdList As List(Of Integer)
        Dim SearchOK As Boolean = False

        Try
            'creates a frmSearchGrid to display its column headings etc from Results
            frmSearch = New frmSearch(mclsDynoState.ConnectionString, m_ManufacturerMode)
            If frmSearch.ShowDialog = System.Windows.Forms.DialogResult.OK Then

                Try '<Form Disposal>
                    'contents of clsDBTestList will be a subset of `Test List` table - not just the 1st row
                    'Use the frmSearchGrid TestSearchSet and DisplayCols clsGrid.ColumnInfo(s) in frmList2
                    '   to display in the 2nd listview frmList2
                    frmList2 = New frmList2(OleDatabase.Mode.Search,
                                            mclsTestInfoMain.DBLocation,
                                            frmSearch.DisplayCols,
                                            frmSearch.RowCount,
                                            frmSearch.TestSearchSet,
                                            ManufacturerMode,
                                            False,
                                            0)


                    If frmList2.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        SearchOK = True
                        ' The dataset is emptied before the merge, so only the picked result set
                        ' remains. The filter ids come from the same rows, so view-model
                        ' navigation stays inside the search results.
                        dsTest.Clear() 'Clear the previous lot
                        TestIdList = New List(Of Integer)
                        dsTest.Merge(frmList2.TestList)
                        For Each row As TestEntityDataSet.aTestRow In frmList2.TestList.aTest.Rows
                            TestIdList.Add(row.TestID)
                        Next
                        'Set the search result list as the save list of Id's
                        _viewModel.FilterToTestIds = TestIdList

                        'Move NavigateTo matching TestID Row
                        FindTestInDataSet(CInt(frmList2.KeyID.ToString))

                        ' The order matters. The binding is positioned first, then the test is
                        ' loaded, and only then is the navigate command told which id is current.
                        Dim boolRefreshedASavedTest As Boolean
                        LoadTest(frmList2.KeyID, True, boolRefreshedASavedTest)
                        'Navigate to the selected Test result
                        _viewModel.NavigateToTestCommand.Execute(Me, New ExecuteCommandEventArgs(frmList2.KeyID))

                        If boolRefreshedASavedTest Then PushNewSummaryToViewModel()

                    End If
                Catch ex As Exception
                    ' The inner error is wrapped in an ApplicationException and rethrown. The
                    ' outer Catch shows it after the Finally has disposed frmList2.
                    ex.Source = "TestList:"
                    Throw New ApplicationException(mresStrings.GetString("eOccurred"), ex)
                Finally
                    If Not IsNothing(frmList2) Then
                        frmList2.Dispose()
                        frmList2 = Nothing
                    End If
                End Try '</Form Disposal>
            End If

        Catch ex As Exception
            ex.Source = "DynaTestMain:SearchTest:"
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, ex.Message, mresStrings.GetString("tError"), False)
        Finally
            If Not IsNothing(frmSearch) Then
                frmSearch.Dispose()
                frmSearch = Nothing
            End If
        End Try

        Return SearchOK

    End Function

    ''' <summary>
    ''' Steps the binding position from 0 up and stops at the first row whose TestID equals iTestID.
    ''' For example, with ids 5, 8 and 9, searching for 8 stops at position 1. If no row matches,
    ''' the position ends at the last row. If the binding is empty, it is left unchanged.
    ''' </summary>
    Private Sub FindTestInDataSet(iTestID As Integer)
        Dim i As Integer

        For i = 0 To Me.BindingContext(dsTest, "aTest").Count - 1
            Me.BindingContext(dsTest, "aTest").Position = i
            If iTestID = TestID Then
                Exit For
            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Keeps miTestID in step with the binding's current row. Position -1 (no row) and any current
    ''' object that is not a DataRowView leave miTestID unchanged.
    ''' </summary>
    Private Sub TestPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bm As BindingManagerBase = CType(sender, BindingManagerBase)
        Console.WriteLine(bm.Position)
        If bm.Position <> -1 AndAlso bm.Current.GetType Is GetType(DataRowView) Then
            'get the datarow that is at the new position in the binding

            Dim dr As DataRowView = CType(bm.Current, DataRowView)
            miTestID = CType(dr("TestID"), Integer)
        End If
    End Sub

    ''' <summary>
    ''' Disables Previous on the first row and Next on the last. With an empty list the position is
    ''' -1 and the count minus one is also -1, so Next is disabled and Previous stays enabled.
    ''' </summary>
    Private Sub TestNavChanged()
        If Not IsNothing(Me.BindingContext) Then
            If Me.BindingContext(dsTest, "aTest").Position = 0 Then
                btnNavPrev.Enabled = False
            Else
                btnNavPrev.Enabled = True
            End If

            If Me.BindingContext(dsTest, "aTest").Position = Me.BindingContext(dsTest, "aTest").Count - 1 Then
                btnNavNext.Enabled = False
            Else
                btnNavNext.Enabled = True
            End If
        End If
    End Sub
#End Region

#Region "Dyno Dial Events"
    ''' <summary>
    ''' DoEvents lets the progress bar repaint while the import keeps the UI thread busy. The wait
    ''' cursor is reapplied on each progress step.
    ''' </summary>
    Private Sub ImportProgressChanged(ByVal sender As Object, ByVal e As clsInfoTest.clsInfoTestEventArgs)
        StatusProgressBar.Maximum = e.Maximum
        StatusProgressBar.Value = e.Progress
        Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor
    End Sub
    Private Sub DynaDialLimitExceeded(ByVal sender As Object, ByVal e As DynaDial.DynaDialEventArgs)
        TryCast(sender, DynaDial).GetDialMode()

        ' Each limit event raises the power/torque scale by one step. It stays at Six once that
        ' is reached.
        If ScalePowerTorque < DynaControl.PowerTorqueScale.Six Then
            ScalePowerTorque += 1
        End If
    End Sub

    Private Sub DynaDialNewLimitExceeded(ByVal sender As Object, ByVal e As DynaTest.Controls.DynaDialRendererLimitExceededEventArgs)

    End Sub

    Private Sub DynaDialSpeedLimitExceeded(ByVal sender As Object, ByVal e As DynaTest.Controls.DynaDialRendererLimitExceededEventArgs)
    End Sub
#End Region

#Region "DynaGraph Events"
    Private Sub DynaGraphNewLimitExceeded(ByVal sender As Object, ByVal e As DynaTest.Controls.DynaGraphRendererLimitExceededEventArgs)
    End Sub
#End Region

#Region "Search Buttons"
    ''' <summary>
    ''' The customer button next to the name field opens a search prefilled with the typed name. The
    ''' menu and toolbar entries list all customers unfiltered. Either way the list is read-only,
    ''' and the controls are refreshed afterwards.
    ''' </summary>
    Private Sub Find_CustomerNew(sender As Object, e As EventArgs) Handles mnuSearchCustomer.Click, btnSearchCustomer.Click, btnCustomer.Click
        Dim purpose As frmListViewConfiguration.ScreenPurpose
        Dim isEditable As Boolean
        Dim initialFilter As String

        If sender Is btnCustomer Then
            purpose = frmListViewConfiguration.ScreenPurpose.Search
            initialFilter = txtCustomerName.Text
        Else
            purpose = frmListViewConfiguration.ScreenPurpose.ListAll
            initialFilter = ""
        End If
        isEditable = False

        SearchListCustomer(purpose, isEditable, initialFilter)
        AccessControls()
    End Sub

    ''' <summary>
    ''' Only an OK result with an item chosen (an empty list has none) loads the chosen customer.
    ''' The selected item must have a CustomerId, because .Value is read without a check. The
    ''' dialog is disposed by Using.
    ''' </summary>
    Private Sub SearchListCustomer(screenPurpose As frmListViewConfiguration.ScreenPurpose, isEditable As Boolean, initialFilter As String)
        Using clsFormList As New frmListView(frmListView.MasterDataType.Customer,
                                              Me._masterDataViewModel, screenPurpose, isEditable, _viewModel.TestType.IsEngineTestType(), initialFilter)
            If clsFormList.ShowDialog = System.Windows.Forms.DialogResult.OK AndAlso clsFormList.CurrentItem IsNot Nothing Then
                Dim currentCustomerDO As CustomerDO = DirectCast(clsFormList.CurrentItem, CustomerDO)
                Dim selectedCustomerId As Integer = currentCustomerDO.CustomerId.Value

                LoadCustomer(selectedCustomerId)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The registration button searches customer tractors prefilled with the typed registration.
    ''' The menu and toolbar entries list all of them unfiltered.
    ''' </summary>
    Private Sub Find_CustTractorNew(sender As Object, e As EventArgs) Handles mnuSearchCustomerTractor.Click, btnSearchCustomerTractor.Click, btnTractorRegistrationSelect.Click
        Dim purpose As frmListViewConfiguration.ScreenPurpose
        Dim isEditable As Boolean
        Dim initialFilter As String

        If sender Is btnTractorRegistrationSelect Then
            purpose = frmListViewConfiguration.ScreenPurpose.Search
            initialFilter = txtRegistration.Text
        Else
            purpose = frmListViewConfiguration.ScreenPurpose.ListAll
            initialFilter = ""
        End If
        isEditable = False

        SearchListCustTractor(purpose, isEditable, initialFilter)
    End Sub

    ''' <summary>
    ''' Uses the same customer-tractor list, prefilled with the serial number field.
    ''' </summary>
    Private Sub Find_CustEngineNew(sender As Object, e As EventArgs) Handles btnTractorSerialNoSelect.Click

        Dim purpose As frmListViewConfiguration.ScreenPurpose = frmListViewConfiguration.ScreenPurpose.Search
        Dim isEditable As Boolean = False
        Dim initialFilter As String

        initialFilter = txtSerialNo.Text

        SearchListCustTractor(purpose, isEditable, initialFilter)

    End Sub

    ''' <summary>
    ''' Only an OK result with an item chosen loads the chosen customer tractor. Its CustTractorId
    ''' must have a value.
    ''' </summary>
    Private Sub SearchListCustTractor(screenPurpose As frmListViewConfiguration.ScreenPurpose, isEditable As Boolean, initialFilter As String)
        Using clsFormList As New frmListView(frmListView.MasterDataType.CustomerTractor,
                                              Me._masterDataViewModel, screenPurpose, isEditable, _viewModel.TestType.IsEngineTestType(), initialFilter)

            If clsFormList.ShowDialog = System.Windows.Forms.DialogResult.OK AndAlso clsFormList.CurrentItem IsNot Nothing Then
                Dim custTractorDO As CustomerTractorDO = DirectCast(clsFormList.CurrentItem, CustomerTractorDO)
                Dim custTractorId As Integer = custTractorDO.CustTractorId.Value

                LoadCustTractor(custTractorId)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The purpose is always Search and the list is always read-only. Only the button next to the
    ''' make box prefills the filter, using the make text.
    ''' </summary>
    Private Sub Find_TractorNew(sender As Object, e As EventArgs) Handles mnuSearchTractorModel.Click, btnSearchTractorModel.Click, btnSearchFormTractorModel.Click
        Dim purpose As frmListViewConfiguration.ScreenPurpose = frmListViewConfiguration.ScreenPurpose.Search
        Dim isEditable As Boolean
        Dim initialFilter As String

        If sender Is btnSearchFormTractorModel Then
            isEditable = False
            initialFilter = cboMake.Text
        Else
            isEditable = False
            initialFilter = ""
        End If

        SearchListTractor(purpose, isEditable, initialFilter)
        AccessControls()
    End Sub

    ''' <summary>
    ''' Only an OK result with an item chosen loads the chosen tractor model. Its TractorId must
    ''' have a value.
    ''' </summary>
    Private Sub SearchListTractor(screenPurpose As frmListViewConfiguration.ScreenPurpose, isEditable As Boolean, initialFilter As String)

        Using clsFormList As New frmListView(frmListView.MasterDataType.Tractor,
                                              Me._masterDataViewModel, screenPurpose, isEditable, _viewModel.TestType.IsEngineTestType(), initialFilter)
            If clsFormList.ShowDialog = System.Windows.Forms.DialogResult.OK AndAlso clsFormList.CurrentItem IsNot Nothing Then
                Dim tractorDO As TractorDO = DirectCast(clsFormList.CurrentItem, TractorDO)
                Dim tractorId As Integer = tractorDO.TractorId.Value

                LoadTractor(tractorId)
            End If
        End Using

    End Sub
#End Region

#Region "Load From Database"
    ''' <summary>
    ''' The display is refreshed only when Retrieve returns True. A failed retrieve leaves the shown
    ''' customer fields as they were, and exceptions are shown as messages.
    ''' </summary>
    Private Sub LoadCustomer(ByVal iCustomerID As Integer)
        Try
            If mclsCustomer.Retrieve(iCustomerID) Then RefreshCustomer()

        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Information, ex.Message, mresStrings.GetString("tError"), False)
        End Try
    End Sub


    Private Sub RefreshCustomer()
        'Display Data
        txtCustomerName.Text = mclsCustomer.CustomerDetail.sCustomerName
        txtContactName.Text = mclsCustomer.CustomerDetail.sContactName
        txtAddress.Text = mclsCustomer.CustomerDetail.sAddress
        txtPostCode.Text = mclsCustomer.CustomerDetail.sPostCode
        txtContactTelNo.Text = mclsCustomer.CustomerDetail.sContactTelNo
        txtContactMobNo.Text = mclsCustomer.CustomerDetail.sContactMobNo
        txtContactFaxNo.Text = mclsCustomer.CustomerDetail.sContactFaxNo
        txtContactEmail.Text = mclsCustomer.CustomerDetail.sContactEmail
        ' GetScreenData takes only the typed fields; the saved test refers to this customer by its key.
        muTestDetails.uCustomer.uCustomerID = mclsCustomer.CustomerNo
    End Sub

#End Region

End Class

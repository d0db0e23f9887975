' Menu, keyboard and layout handlers for the main test form, each routing a user action through a
' dialog, the view model or the test-info object and then refreshing the screen. Printing and
' print preview both build a fresh TestReport from the current print view model, passing the
' compare test in compare mode and otherwise the unique test data and the speed program, and clear
' it again once they finish. Export and import share the test-info object: export sends a list of
' test ids to ExportMultiple, and import re-reads the test list, invalidates the view model cache
' and moves to the last test. Database admin and make admin invalidate the master data caches
' before anything reloads from them. Most handlers wrap their work in Try and report failures
' through ApplicationErrorDisplay with a localized message.
Option Explicit On
Option Strict On

Imports DynaTest.DynoState
Imports CalleVik.DomainObjects
Imports DynaTest.AutoSelection
Imports CalleVik.XMasterData
Imports DynaTest.Controls
Imports Authorise
Imports DynaTest.Views
Imports CalleVik.DomainObjects.Preferences
Imports CalleVik.ViewModels
Imports CalleVik.ViewModels.PrintReportViewModel
Imports CalleVik.Factories
Imports CalleVik.XEngineTest
Imports CalleVik.XTractorTest
Imports CalleVik.Commands
Imports DynaTest.Views.TestedByDialog
Imports DynaTest.Controls.ListView


Partial Public Class DynaTestMain
    Inherits System.Windows.Forms.Form

#Region "Methods"

#Region "Display"
    Private Sub SizeGraphAndDial()
        ' Does nothing until every panel, chart viewer and the compare list exist, so it can
        ' safely run from resize events raised before the form has finished building its controls.
        If Not IsNothing(lvwCompare) AndAlso Not IsNothing(panPower) AndAlso Not IsNothing(panSpeed) AndAlso Not IsNothing(panTorque) _
        AndAlso Not IsNothing(m_powerChartViewer) AndAlso Not IsNothing(m_speedChartViewer) AndAlso Not IsNothing(m_torqueChartViewer) Then
            'suspend layout so don't have to re-draw unnecessarily...
            rightContainer.SuspendLayout()

            'set size of each of the panels in the dials display
            Dim w As Integer = CInt(Math.Floor(rightContainer.Panel2.Width / 3))
            ' The three dial panels share Panel2's width, and the remainder goes to the torque
            ' panel. For example, a width of 301 gives w = 100 and m = 1, so power and speed are
            ' 99 wide and torque is 100.
            Dim m As Integer = rightContainer.Panel2.Width Mod 3
            panPower.Width = w - 1 'so resize-handles dont overlap
            panSpeed.Width = w - 1
            panTorque.Width = w + m - 1

            'set width of compare colms so they take up half of page each
            Dim iWidth As Integer = CInt(Math.Floor((rightContainer.Panel2.Width - lvwCompare.Columns(0).Width - 21) / 2))
            lvwCompare.Columns(1).Width = iWidth
            lvwCompare.Columns(2).Width = iWidth

            ' The dial images are regenerated at the new panel sizes. Without this the viewers
            ' would keep showing bitmaps drawn for the old size.
            If Not IsNothing(m_powerDial) AndAlso Not IsNothing(m_speedDial) AndAlso Not IsNothing(m_torqueDial) Then
                m_powerDial.DialSize = panPower.Size
                m_powerChartViewer.Image = m_powerDial.DialImage
                m_speedDial.DialSize = panSpeed.Size
                m_speedChartViewer.Image = m_speedDial.DialImage
                m_torqueDial.DialSize = panTorque.Size
                m_torqueChartViewer.Image = m_torqueDial.DialImage
            End If
            ' The graph fills the whole of Panel1 and is re-rendered into its viewer at that size.
            If Not IsNothing(m_graph) Then
                m_graph.GraphSize = New Size(rightContainer.Panel1.Width, rightContainer.Panel1.Height)
                m_graphChartViewer.Image = m_graph.GraphImage
            End If

            ' Paired with the SuspendLayout above. It is reached only inside the guard, so layout
            ' is never resumed without first being suspended.
            rightContainer.ResumeLayout()
        End If
    End Sub
#End Region

#Region "Application"
    Private Sub frmDyno_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' PageUp clicks the next-test button and PageDown the previous one. Each click is made
            ' only when that button is enabled, so navigation past the first or last test is still
            ' blocked by the buttons' own state.
            If e.KeyCode = Keys.PageUp Then
                'next
                If btnNavNext.Enabled Then btnNavNext.PerformClick()
            ElseIf e.KeyCode = Keys.PageDown Then
                'prev
                If btnNavPrev.Enabled Then btnNavPrev.PerformClick()
            End If
        Catch ex As Exception
            ex.Source = "frmDyno_KeyDown:"
            gclsLog.LogException(ex, mresStrings.GetString("eOccurred"), True, True)
        End Try
    End Sub

#End Region

#Region "Menus"
#Region "File"
    Private Sub mnuPageSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageSet.Click

        Dim DiagResult As System.Windows.Forms.DialogResult
        Dim top As Single
        Dim left As Single
        Dim right As Single
        Dim bottom As Single

        ' Keep the current margins so that Cancel can put them back exactly.
        top = mdlgPageSetup.PageSettings.Margins.Top
        left = mdlgPageSetup.PageSettings.Margins.Left
        right = mdlgPageSetup.PageSettings.Margins.Right
        bottom = mdlgPageSetup.PageSettings.Margins.Bottom

        ' Each margin is passed through PageMargins before the dialog shows it. The saved copies
        ' above keep the values from before this conversion.
        mdlgPageSetup.PageSettings.Margins.Top = CInt(PageMargins(mdlgPageSetup.PageSettings.Margins.Top))
        mdlgPageSetup.PageSettings.Margins.Left = CInt(PageMargins(mdlgPageSetup.PageSettings.Margins.Left))
        mdlgPageSetup.PageSettings.Margins.Right = CInt(PageMargins(mdlgPageSetup.PageSettings.Margins.Right))
        mdlgPageSetup.PageSettings.Margins.Bottom = CInt(PageMargins(mdlgPageSetup.PageSettings.Margins.Bottom))

        DiagResult = mdlgPageSetup.ShowDialog()

        If DiagResult = System.Windows.Forms.DialogResult.OK Then
            'restrict margins so dont mess up template...
            If mdlgPageSetup.PageSettings.Margins.Top > 138 Then mdlgPageSetup.PageSettings.Margins.Top = 138
            If mdlgPageSetup.PageSettings.Margins.Left > 138 Then mdlgPageSetup.PageSettings.Margins.Left = 138
            If mdlgPageSetup.PageSettings.Margins.Right > 138 Then mdlgPageSetup.PageSettings.Margins.Right = 138
            If mdlgPageSetup.PageSettings.Margins.Bottom > 138 Then mdlgPageSetup.PageSettings.Margins.Bottom = 138

        ElseIf DiagResult = System.Windows.Forms.DialogResult.Cancel Then
            ' Cancel restores the margins saved before the PageMargins conversion. Any other
            ' dialog result keeps the converted values.
            mdlgPageSetup.PageSettings.Margins.Top = CInt(top)
            mdlgPageSetup.PageSettings.Margins.Left = CInt(left)
            mdlgPageSetup.PageSettings.Margins.Right = CInt(right)
            mdlgPageSetup.PageSettings.Margins.Bottom = CInt(bottom)

        End If


    End Sub

    Private Sub mnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintPreview.Click

        Try
            DataValidCheck()
            ' Stops here when CheckSave declines, so no report is built for a test in an
            ' unresolved edit state.
            If Not CheckSave(False, False, False) Then Exit Sub

            'setup test report
            mprnTestReport.DocumentName = mresStrings.GetString("iApplicationAbout")

            ' IIf yields a Boolean boxed as Object, and CType turns False into TriState.False and
            ' True into TriState.True. Only the exact string "False" switches a section off, so an
            ' empty, missing-looking or lowercase "false" setting still prints that section.
            muTestReport.bCustomer = CType(IIf(My.Settings.PrnCust = "False", False, True), TriState)
            muTestReport.bConditions = CType(IIf(My.Settings.PrnTest = "False", False, True), TriState)
            muTestReport.bGraph = CType(IIf(My.Settings.PrnGraph = "False", False, True), TriState)
            muTestReport.bResults = TriState.True
            muTestReport.bTable = CType(IIf(My.Settings.PrnTab = "False", False, True), TriState)
            muTestReport.bTestedBy = CType(IIf(My.Settings.PrnTstBy = "False", False, True), TriState)
            muTestReport.bTractor = CType(IIf(My.Settings.PrnTractor = "False", False, True), TriState)
            muTestReport.bNotes = CType(IIf(My.Settings.PrnNotes = "False", False, True), TriState)
            ' Program steps are printed only for a speed-program test when the ProgramSteps
            ' setting is on.
            muTestReport.iProgramStep = CType(IIf(muTestDetails.sTestInfo = "iSpeedProgram" AndAlso My.Settings.ProgramSteps, True, False), TriState)
            ' The table step falls back to 50 when the setting is not numeric.
            If IsNumeric(My.Settings.PrnTabRpm) Then
                muTestReport.iSpeedStep = CInt(My.Settings.PrnTabRpm)
            Else
                muTestReport.iSpeedStep = 50
            End If
            muTestReport.clsUnit.Unit = Units
            muTestReport.bFitToPage = CBool(IIf(My.Settings.PrnOnePage = "False", False, True))
            _printViewModel = CType(_viewModel.GetPrintViewModel(), CalleVik.ViewModels.PrintViewModel)
            'get graph for test report
            Dim clsGraph As DynaTest.Controls.DynaGraphRenderer = New DynaTest.Controls.DynaGraphRenderer("CHART-LICENSE-KEY-PLACEHOLDER", _printViewModel.GraphViewModel)
            ' Single mode gives the report the unique test data and the speed program. Compare
            ' mode gives it the second test's detail and no speed program.
            If Not m_compareMode Then
                mclsTestRep = New TestReport(clsGraph, gclsLog, _printViewModel, mclsTestInfoMain.TestDetail, mclsTestInfoMain.TestDataUnique, mclsTester.TesterDetail, muTestReport, mclsSpeedProgram)
            Else
                mclsTestRep = New TestReport(clsGraph, gclsLog, _printViewModel, mclsTestInfoMain.TestDetail, mclsTestInfoCompare.TestDetail, mclsTester.TesterDetail, muTestReport)
            End If

            'print preview
            PrintPreview()
            ' The report exists only for this preview. It is cleared once PrintPreview returns.
            mclsTestRep = Nothing
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("ePrintPreview"), mresStrings.GetString("tError"), False)
        End Try

    End Sub

    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click, mnuPrint.Click
        Try
            Application.DoEvents()
            Me.Cursor = Cursors.WaitCursor
            'validate controls
            DataValidCheck()
            ' An Exit Sub here still runs the Finally block, so the cursor is restored and any
            ' earlier print dialog is disposed.
            If Not CheckSave(False, False, False) Then Exit Sub
            Dim iTestReportHeight As Integer
            Dim iTestReportWidth As Integer

            _printViewModel = CType(_viewModel.GetPrintViewModel(), CalleVik.ViewModels.PrintViewModel)
            Dim clsGraph As DynaTest.Controls.DynaGraphRenderer = New DynaTest.Controls.DynaGraphRenderer("CHART-LICENSE-KEY-PLACEHOLDER", _printViewModel.GraphViewModel)
            If Not m_compareMode Then
                mclsTestRep = New TestReport(clsGraph, gclsLog, _printViewModel, mclsTestInfoMain.TestDetail, mclsTestInfoMain.TestDataUnique, mclsTester.TesterDetail, muTestReport, mclsSpeedProgram)
            Else
                mclsTestRep = New TestReport(clsGraph, gclsLog, _printViewModel, mclsTestInfoMain.TestDetail, mclsTestInfoCompare.TestDetail, mclsTester.TesterDetail, muTestReport)
            End If

            'get size of report for generating graph.
            iTestReportHeight = mdlgPageSetup.PageSettings.Bounds.Height - mdlgPageSetup.PageSettings.Margins.Top - mdlgPageSetup.PageSettings.Margins.Bottom
            iTestReportWidth = mdlgPageSetup.PageSettings.Bounds.Width - mdlgPageSetup.PageSettings.Margins.Left - mdlgPageSetup.PageSettings.Margins.Right

            ' The CompareTests value is cast through Integer to pick the graph's display mode.
            mdlgPrint = New frmPrintDialog(mclsTestRep, CType(CInt(_viewModel.CompareTests), DynaGraph.DisplayMode), iTestReportHeight, iTestReportWidth)
            mdlgPrint.PrinterName = mprnTestReport.PrinterSettings.PrinterName
            mdlgPrint.Unit.Unit = Units
            If mdlgPrint.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The unit chosen in the print dialog is copied into the print view model before
                ' PrintOked runs.
                _printViewModel.Unit.Unit = mdlgPrint.Unit.Unit
                Application.DoEvents()
                PrintOked()
            End If
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("ePrint"), mresStrings.GetString("tError"), False)
        Finally
            If Not IsNothing(mclsTestRep) Then
                mclsTestRep = Nothing
            End If

            If Not IsNothing(mdlgPrint) Then
                mdlgPrint.Dispose()
            End If

            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Performs the export.
    ''' </summary>
    ''' <param name="testids">Array of test id(s) to export.</param>
    ''' <returns>True if successful, otherwise false.</returns>
    ''' <remarks></remarks>
    Public Function ExportUI(testids As Integer()) As Boolean

        Dim blnRet As Boolean = True '/success

        ' A single id gives a default name made of the export prefix and that id. Several ids give
        ' a name made of the multiple-export prefix and today's date as yyyyMMdd.
        Dim sfdExport As New Torrenix.CommonCsLib.clsCYREVOSaveFileDialog()

        With sfdExport
            .Title = mresStrings.GetString("tExportTest")
            ' The two localized filter strings are joined with "|" so that the dialog offers both
            ' the XML and the tab formats.
            .Filter = mresStrings.GetString("iXML") & "|" & mresStrings.GetString("iTab")
            .AddExtension = True
            .ValidateNames = True
            .DefaultExt = ".xml"
            If testids.Length = 1 Then
                .FileName = mresStrings.GetString("iExportFile") & testids(0)
            Else
                .FileName = mresStrings.GetString("iExportMultipleFile") & DateTime.Now.ToString("yyyyMMdd")
            End If

            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                System.Windows.Forms.Application.DoEvents()
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                ' Export failures are shown to the user here and are not passed on to the caller.
                ' The cursor is reset in Finally either way.
                Try
                    mclsTestInfoMain.ExportMultiple(.FileName, mclsTester.TesterDetail, testids)
                Catch ex As Exception
                    ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eExportFailed"), mresStrings.GetString("tError"), False)
                Finally
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                End Try


            End If
        End With

        Return blnRet
    End Function


    ''' <summary>
    ''' Wraps a single id in a one-element array. The named argument selects the array overload.
    ''' </summary>
    Public Function ExportUI(testid As Integer) As Boolean
        Dim arrTestID(0) As Integer
        arrTestID(0) = testid
        Return ExportUI(testids:=arrTestID)
    End Function


    Private Sub mnuExportMultiple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExportMultiple.Click
        Dim dlgFileList As frmList2 = Nothing
        Dim iCount As Integer
        Dim dsTest As New TestEntityDataSet
        Dim currentTestId As Integer

        Try
            System.Windows.Forms.Application.DoEvents()
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' Fills dsTest with every test for the selection list and returns the count that
            ' frmList2 is given.
            iCount = mclsTestInfoMain.Search(dsTest, Nothing)

            ' currentTestId stays 0 when the label does not hold a numeric id, for example on an
            ' unsaved test.
            If IsNumeric(lblTestIDTestData.Text) Then
                currentTestId = CInt(lblTestIDTestData.Text)
            End If

            'set up screen with list of tests to export
            dlgFileList = New frmList2(OleDatabase.Mode.Search, mclsTestInfoMain.DBLocation, Nothing, iCount, dsTest, ManufacturerMode, True, currentTestId)
            If dlgFileList.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Exports exactly the ids the user ticked in the list dialog.
                ExportUI(dlgFileList.TestIDList)
            End If

        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eExportFailed"), mresStrings.GetString("tError"), False)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    Private Sub mnuExport_Click(sender As Object, e As EventArgs)
        ' Runs only when the form shows a saved, numeric test id.
        If IsNumeric(lblTestIDTestData.Text) Then
            ExportUI(testid:=CInt(lblTestIDTestData.Text))
        End If
    End Sub


    Private Sub mnuImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImport.Click
        Dim dlgFile As New Torrenix.CommonCsLib.clsCYREVOOpenFileDialog

        ' Import is offered when the label holds a numeric id or is empty. Any other label text
        ' skips the whole import.
        If IsNumeric(lblTestIDTestData.Text) OrElse lblTestIDTestData.Text = String.Empty Then

            With dlgFile
                .Title = mresStrings.GetString("tImportTest")
                .Filter = mresStrings.GetString("iXML")
                .AddExtension = True
                .ValidateNames = True
                .CheckFileExists = True
                .CheckPathExists = True
                .DefaultExt = ".xml"

                If .ShowDialog = Windows.Forms.DialogResult.OK Then

                    'do import...
                    Try
                        ' The progress handler is attached only for this import and removed in
                        ' Finally. This stops repeated imports from stacking duplicate
                        ' subscriptions.
                        AddHandler mclsTestInfoMain.ImportProgress, AddressOf ImportProgressChanged
                        ' The progress bar replaces the status panels while the import runs, and
                        ' Finally swaps them back.
                        StatusProgressBarPadding.Visible = True
                        panState.Visible = False
                        panStateEx.Visible = False
                        StatusProgressBar.Visible = True
                        Application.DoEvents()
                        Me.Cursor = Cursors.WaitCursor

                        If mclsTestInfoMain.Import(.FileName) Then
                            'create a new dataset to load imported files into...
                            Dim dsTestTemp As New TestEntityDataSet
                            ' The shared test dataset is replaced only when the fresh search finds
                            ' at least one test. The total count is updated at the same point.
                            If mclsTestInfoMain.Search(dsTestTemp, Nothing) > 0 Then
                                dsTest.Clear()
                                dsTest.Merge(dsTestTemp)
                                miTotalTests = mclsTestInfoMain.Count
                            End If
                            ' The view model cache is invalidated first, so that navigating to the
                            ' last test reads the newly imported rows and not cached ones.
                            _viewModel.InvalidateCache()
                            _viewModel.NavigateToLastTestCommand.Execute(Me, New ExecuteCommandEventArgs())
                            ' Import left the test info on the imported test, so the form does not
                            ' follow the view model there by itself: it is shown as a saved new one is.
                            RefreshTest(mclsTestInfoMain.TestNo.ToString)
                        End If
                    Catch ex As Exception
                        ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eImportFailed"), mresStrings.GetString("tError"), False)
                    Finally
                        panState.Visible = True
                        panStateEx.Visible = True
                        StatusProgressBarPadding.Visible = False
                        StatusProgressBar.Visible = False
                        RemoveHandler mclsTestInfoMain.ImportProgress, AddressOf ImportProgressChanged
                        ' Control enabling is recomputed after every import attempt, whether it
                        ' succeeded or failed.
                        AccessControls()
                        Me.Cursor = Cursors.Default
                    End Try

                End If

            End With
        End If
    End Sub

    Private Sub mnuPrintDyno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintDyno.Click
        ' Only sets the dyno state's Print flag. No printing happens in this handler.
        mclsDynoState.Print = True
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

#End Region

#Region "Options"
    Private Sub mnuLanguages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLangEnglish.Click, mnuLangFrench.Click, mnuLangGerman.Click, mnuLangSpanish.Click, mnuLangItalian.Click
        Try
            Dim item As ToolStripMenuItem
            item = CType(sender, ToolStripMenuItem)

            ' Each language menu item carries its language code in Tag, which drives the thread
            ' culture, the screen text and the view model in that order.
            Language = item.Tag.ToString()
            SetLanguageThread()
            SetScreenLanguage()

            _viewModel.LanguageSetCommand.Execute(sender, New ExecuteCommandEventArgs(item.Tag.ToString()))

            'termporary fix to update comm port menu...
            CommPortMenus()
            ' Revalidates the child controls so their validation runs again after the language
            ' change.
            ValidateChildren()

        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eOccurred"), mresStrings.GetString("tWarn"), False)
        End Try

    End Sub

    Private Sub mnuChangeComm(sender As Object, e As EventArgs)
        Try
            ' The port name comes from the clicked item's Tag, upper-cased. If the assignment
            ' throws, the message is formatted with whatever CommPort holds at that point.
            CommPort = CType(sender, ToolStripMenuItem).Tag.ToString().ToUpper()

        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, String.Format(mresStrings.GetString("eOpenComm"), CommPort), mresStrings.GetString("tWarn"), False)
        End Try
    End Sub

    Private Sub mnuTested_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTested.Click
        Try
            'show list of testers
            Dim asrTestedBy As New frmTestedBy(mclsTestInfoMain.DBLocation)

            ' The tester is reloaded only when the list dialog closes with OK.
            If asrTestedBy.ShowDialog = Windows.Forms.DialogResult.OK Then
                'reload tester
                mclsTester.GetTester()
            End If

            asrTestedBy.Dispose()

        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eDialog"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

    Private Sub mnuAutoSetup_Click(sender As System.Object, e As System.EventArgs) Handles mnuAutoSetup.Click, btnAutomaticTestConfig.Click
        Dim test As AutoTestInfo
        Application.DoEvents()
        ' With no automatic mode selected, the setup dialog is given Nothing as the test.
        Dim cbovalue As Object = cboAutoMode.SelectedItem
        If cbovalue Is Nothing Then
            test = Nothing
        Else
            test = CType(cbovalue, AutoTestInfo)
        End If

        Dim dialog As New frmAutoTestSetup(Unit, test)
        If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The automatic-mode label is refreshed only when the user confirms the setup.
            SetAutoLabel()

        End If
        dialog.Dispose()

    End Sub

    Private Sub btnSpeedProgram_Click(sender As System.Object, e As System.EventArgs) Handles btnSpeedProgram.Click
        Application.DoEvents()

        ' The dialog gets the speed mode, the current speed program and the last measured speed.
        ' The program text is refreshed whatever result the dialog returns.
        Dim dialogSpeedProg As New frmSpeedProgram(m_speedMode, mclsSpeedProgram, mclsDynoState.LastDynoData.fSpeed)
        dialogSpeedProg.ShowDialog()
        SetSpeedProgramText()

    End Sub

    Private Sub CommPortManual(sender As Object, e As EventArgs)
        Try
            Dim asrCommPort As New frmManualPortSetup(CommPort, CommPortTorrenixDescription, mclsRegAvailableCommPorts, gclsLog)

            ' On OK the port menus are rebuilt before the dialog's chosen port is assigned.
            If asrCommPort.ShowDialog() = Windows.Forms.DialogResult.OK Then
                CommPortMenus()
                CommPort = asrCommPort.CommPort
            End If
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eCommScan"), mresStrings.GetString("iWarn"), False)
        End Try
    End Sub

    Private Sub mnuTractorMake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTractorMake.Click
        Dim strMake As String

        Try
            'show list of tractor makes as manufacturer
            Dim asrMake As New frmMakeAdmin(mclsTestInfoMain.DBLocation, _viewModel.TestType.IsEngineTestType())

            If asrMake.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The current make text is taken before the manufacturer cache is invalidated,
                ' then set again so the combo reselects it from the reloaded list.
                strMake = cboMake.Text
                _masterDataViewModel.InvalidateManufacturersCache()
                cboMake_SetValue(strMake)
            End If

            asrMake.Dispose()

        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eDialog"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

    Private Sub mnuDBAdmin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDBAdmin.Click
        Try
            DataValidCheck()

            'If everything ok save.
            If Not CheckSave(False, True, False) Then Exit Sub

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Dim asrDBAdmin As New frmDBAdmin(mclsTestInfoMain.DBLocation, m_ManufacturerMode)
            asrDBAdmin.ShowDialog()

            'Check db location...'
            Application.DoEvents()
            ' The admin dialog may change the database, so the location is read again and both
            ' caches are invalidated before anything reloads.
            _databaseLocation.DBLocation = DynoMain.GetDBName()
            _masterDataViewModel.InvalidateCaches()
            _viewModel.InvalidateCache()
            ' If the database cannot be set, the process ends at once through Environment.Exit and
            ' does not go through the form's normal close.
            If Not SetDatabase(False) Then
                Environment.Exit(0)
            End If

            'Refresh test ready for use.
            If Not RefreshTest(lblTestIDTestData.Text) Then
                AccessControls(ScreenStatus.SystemError)
            End If

            asrDBAdmin.Dispose()
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eDialog"), mresStrings.GetString("tError"), False)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "Display"
    Private Sub mnuTimeMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTimeModeCtx.Click, mnuTimeMode.Click
        Try
            ' Toggles time mode on the view model and mirrors it onto both the main and the
            ' context menu check marks, keeping the two in step.
            _viewModel.IsTimeMode = Not _viewModel.IsTimeMode
            mnuTimeMode.Checked = _viewModel.IsTimeMode
            mnuTimeModeCtx.Checked = _viewModel.IsTimeMode
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Information, ex.Message, mresStrings.GetString("tError"), False)
        End Try
    End Sub

    Private Sub mnuScaleUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScaleUpCtx.Click, mnuScaleUp.Click
        Try
            ' Any exception from the scale command is replaced by a fixed Y-scale warning. The
            ' exception's own message is not shown.
            _viewModel.DisplayScaleCommands.ScaleUpCommand.Execute(sender, New ExecuteCommandEventArgs())
        Catch ex As Exception
            MsgBox(mresStrings.GetString("wYScales"), MsgBoxStyle.Exclamation, mresStrings.GetString("tWarn"))
        End Try
    End Sub

#End Region

#End Region

#End Region

End Class

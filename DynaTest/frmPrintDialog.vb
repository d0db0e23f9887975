Imports System.Resources
Imports System.Drawing.Printing
Imports CalleVik.DomainObjects

''' <summary>
''' Print dialog for a test report: the report sections, the printer, copies, collate and the unit
''' system. The section choices are kept in the My.Settings Prn* settings when OK is pressed.
''' Preview raises PrintPreviewEvent and leaves the dialog open.
''' </summary>
Public Class frmPrintDialog

    Public Event PrintPreviewEvent(ByVal Sender As frmPrintDialog, ByVal e As EventArgs)

    Private mresStrings As New ResourceManager("DynaTest.Dyno", GetType(frmPrintDialog).Module.Assembly)
    Private mclsReport As TestReport
    Private miHeight As Integer
    Private miWidth As Integer
    Private msPrinterName As String = ""
    Private mclsUnit As New clsUnit

#Region "Properties"

    ''' <summary>
    ''' The sections as now ticked. Results are always printed. A compare report has no table, so
    ''' the table and the program steps are off in compare mode.
    ''' </summary>
    Public ReadOnly Property ReportStyle() As DynaTestMain.ReportStyle
        Get
            Dim uStyle As DynaTestMain.ReportStyle
            uStyle.bCustomer = ToTriState(chkCustomer.Checked)
            uStyle.bTractor = ToTriState(chkTractor.Checked)
            uStyle.bConditions = ToTriState(chkConditions.Checked)
            uStyle.bResults = TriState.True
            uStyle.bGraph = ToTriState(chkGraph.Checked)
            uStyle.bTable = ToTriState(chkTable.Enabled AndAlso chkTable.Checked)
            uStyle.bNotes = ToTriState(chkNotes.Checked)
            uStyle.bTestedBy = ToTriState(chkTestedBy.Checked)
            If chkProgramSteps.Enabled AndAlso chkProgramSteps.Checked Then
                uStyle.iProgramStep = TriState.True
            Else
                uStyle.iProgramStep = DynaTestMain.ReportStyle.ProgramStepsUsed.None
            End If
            uStyle.iSpeedStep = CInt(nudSpeedStep.Value)
            uStyle.bFitToPage = chkFitToPage.Checked
            uStyle.clsUnit = mclsUnit
            Return uStyle
        End Get
    End Property

    ''' <summary>
    ''' A name that is not an installed printer is kept and returned as it was set.
    ''' </summary>
    Public Property PrinterName() As String
        Get
            If cboPrinter.SelectedIndex >= 0 Then Return CStr(cboPrinter.SelectedItem)
            Return msPrinterName
        End Get
        Set(ByVal Value As String)
            msPrinterName = Value
            cboPrinter.SelectedIndex = cboPrinter.Items.IndexOf(Value)
        End Set
    End Property

    Public ReadOnly Property Copies() As Integer
        Get
            Return CInt(nudCopies.Value)
        End Get
    End Property

    Public ReadOnly Property Collate() As Boolean
        Get
            Return chkCollate.Checked
        End Get
    End Property

    ''' <summary>
    ''' The caller may set Unit.Unit before the dialog is shown; the unit list shows it on Load.
    ''' </summary>
    Public ReadOnly Property Unit() As clsUnit
        Get
            Return mclsUnit
        End Get
    End Property

#End Region

    ''' <summary>
    ''' iHeight and iWidth are the printable area of the page, used to check fit to page.
    ''' </summary>
    Public Sub New(ByVal clsReport As TestReport, ByVal eMode As DynaGraph.DisplayMode, ByVal iHeight As Integer, ByVal iWidth As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mclsReport = clsReport
        miHeight = iHeight
        miWidth = iWidth
        ScreenSetup(eMode)
    End Sub

    Private Sub ScreenSetup(ByVal eMode As DynaGraph.DisplayMode)
        Try
            Me.Text = mresStrings.GetString("tPrint")
            grpReport.Text = mresStrings.GetString("iReport")
            chkCustomer.Text = mresStrings.GetString("iCustomer")
            chkTractor.Text = mresStrings.GetString("iTractor")
            chkConditions.Text = mresStrings.GetString("iConditions")
            chkGraph.Text = mresStrings.GetString("iGraph")
            chkTable.Text = mresStrings.GetString("iTable")
            lblSpeedStep.Text = mresStrings.GetString("iSpeedSteps")
            chkProgramSteps.Text = mresStrings.GetString("iProgramSteps")
            chkNotes.Text = mresStrings.GetString("iNotes")
            chkTestedBy.Text = mresStrings.GetString("iTestedBy")
            chkFitToPage.Text = mresStrings.GetString("iFitToPage")
            grpPrinter.Text = mresStrings.GetString("iPrinter")
            lblCopies.Text = mresStrings.GetString("iCopies")
            chkCollate.Text = mresStrings.GetString("iCollate")
            lblUnit.Text = mresStrings.GetString("iUnit")
            btnPreview.Text = mresStrings.GetString("iPreview")
            btnOK.Text = mresStrings.GetString("iOK")
            btnCancel.Text = mresStrings.GetString("iCancel")

            cboUnit.Items.Add(mresStrings.GetString("iSI"))
            cboUnit.Items.Add(mresStrings.GetString("iMetric"))
            cboUnit.Items.Add(mresStrings.GetString("iImperial"))
            cboUnit.Items.Add(mresStrings.GetString("iMixed"))

            For Each sPrinter As String In PrinterSettings.InstalledPrinters
                cboPrinter.Items.Add(sPrinter)
            Next

            ' The settings are read as the print preview reads them: anything but "False" is on.
            chkCustomer.Checked = My.Settings.PrnCust <> "False"
            chkTractor.Checked = My.Settings.PrnTractor <> "False"
            chkConditions.Checked = My.Settings.PrnTest <> "False"
            chkGraph.Checked = My.Settings.PrnGraph <> "False"
            chkTable.Checked = My.Settings.PrnTab <> "False"
            chkNotes.Checked = My.Settings.PrnNotes <> "False"
            chkTestedBy.Checked = My.Settings.PrnTstBy <> "False"
            chkFitToPage.Checked = My.Settings.PrnOnePage <> "False"
            chkProgramSteps.Checked = My.Settings.ProgramSteps
            If IsNumeric(My.Settings.PrnTabRpm) Then
                nudSpeedStep.Value = Math.Max(nudSpeedStep.Minimum, Math.Min(nudSpeedStep.Maximum, CDec(My.Settings.PrnTabRpm)))
            End If

            chkTable.Enabled = eMode <> DynaGraph.DisplayMode.Compare
            chkTable_CheckedChanged(chkTable, EventArgs.Empty)
        Catch ex As Exception
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    mresStrings.GetString("eScreenLoad"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

    Private Sub frmPrintDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cboUnit.SelectedIndex = CInt(mclsUnit.Unit)
    End Sub

    Private Sub cboUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnit.SelectedIndexChanged
        If cboUnit.SelectedIndex >= 0 Then mclsUnit.Unit = CType(cboUnit.SelectedIndex, clsUnit.Units)
    End Sub

    ''' <summary>
    ''' The speed steps and program steps belong to the table.
    ''' </summary>
    Private Sub chkTable_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTable.CheckedChanged
        nudSpeedStep.Enabled = chkTable.Checked AndAlso chkTable.Enabled
        chkProgramSteps.Enabled = nudSpeedStep.Enabled
    End Sub

    ''' <summary>
    ''' Click comes only from the user, after Checked has changed. The report is sized with the
    ''' sections now ticked; ScalePage gives -1 when it does not fit on one page even at the
    ''' smallest scale.
    ''' </summary>
    Private Sub chkFitToPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFitToPage.Click
        If chkFitToPage.Checked AndAlso mclsReport IsNot Nothing Then
            mclsReport.ReportSections = ReportStyle
            If mclsReport.ScalePage(miHeight, miWidth, mresStrings) = -1 Then
                MsgBox(mresStrings.GetString("wCantFit"), MsgBoxStyle.Exclamation, mresStrings.GetString("tWarn"))
                chkFitToPage.Checked = False
            End If
        End If
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        RaiseEvent PrintPreviewEvent(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' btnOK has DialogResult OK, so the dialog closes after the choices are saved.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            My.Settings.PrnCust = chkCustomer.Checked.ToString()
            My.Settings.PrnTractor = chkTractor.Checked.ToString()
            My.Settings.PrnTest = chkConditions.Checked.ToString()
            My.Settings.PrnGraph = chkGraph.Checked.ToString()
            My.Settings.PrnTab = chkTable.Checked.ToString()
            My.Settings.PrnNotes = chkNotes.Checked.ToString()
            My.Settings.PrnTstBy = chkTestedBy.Checked.ToString()
            My.Settings.PrnOnePage = chkFitToPage.Checked.ToString()
            My.Settings.PrnTabRpm = CInt(nudSpeedStep.Value).ToString()
            My.Settings.ProgramSteps = chkProgramSteps.Checked
            My.Settings.Save()
        Catch ex As Exception
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    mresStrings.GetString("eRegSave"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

    Private Shared Function ToTriState(ByVal bValue As Boolean) As TriState
        If bValue Then Return TriState.True
        Return TriState.False
    End Function

End Class

' Runs a test search dialog. The user enters criteria, FillDataSet turns them into an array of
' filter records, and clsInfoTest.Search fills mdsTestSearch and returns the number of rows found.
' The More property switches the form between a compact and an expanded layout and enables the
' extra criteria fields only in the expanded one. Each optional criterion that is used also adds a
' column entry through SearchColAdd. After a search, callers read TestSearchSet, RowCount, TestID
' and DisplayCols.
#Region " Imports "

Imports CalleVik
Imports CommonVB
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports CommonCS
Imports DynaTest.TestEntityDataSet

#End Region ' Imports

Partial Public Class frmSearch

    ''' <summary>
    ''' Both heights are client-area heights. The More setter adds the window's border and title
    ''' height to them.
    ''' </summary>
    Private Const mciFullHeight As Integer = 384
    Private Const mciNormalHeight As Integer = 130
    Private mresStrings As New System.Resources.ResourceManager("DynaTest.Dyno", GetType(frmSearch).Module.Assembly)
    Private miRowCount As Integer
    ''' <summary>
    ''' Set only when a search returns exactly one row. Otherwise it keeps its earlier value, which
    ''' is 0 before any single-row search.
    ''' </summary>
    Private miTestID As Integer

    Private mdsTestSearch As New TestEntityDataSet

    Private mbMore As Boolean
    Private miMore As Integer = 2
    Private miLess As Integer = 1
    ''' <summary>
    ''' Reset to Nothing at the start of each FillDataSet and grown by one entry for each optional
    ''' criterion that is filled in.
    ''' </summary>
    Private msDisplayCols() As clsGrid.ColumnInfo
    Private miDisplayColsCount As Integer
    Private msConnectionString As String
    Private m_ManufacturerMode As Boolean = False

    Public Sub New(ByVal sConnectionString As String, ByVal l_ManufacturerMode As Boolean)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_ManufacturerMode = l_ManufacturerMode
        ' Must run after InitializeComponent because it writes to the designer-created controls.
        ScreenSetup(sConnectionString, m_ManufacturerMode)
    End Sub

#Region " Private "

#Region " Construction "

    Private Sub ScreenSetup(ByVal sConnectionString As String, ByVal l_ManufacturerMode As Boolean)
        Dim oToolTip As New ToolTip

        oToolTip.AutoPopDelay = 5000
        oToolTip.InitialDelay = 1000
        oToolTip.ReshowDelay = 500
        oToolTip.ShowAlways = True

        msConnectionString = sConnectionString

        ' Captions come from the DynaTest.Dyno resources. Most label captions get a trailing
        ' colon, and the button captions get an ellipsis.
        Text = mresStrings.GetString("tFindTest")

        btnSearch.Text = mresStrings.GetString("iSearch") & "..."
        btnCancel.Text = mresStrings.GetString("iCancel")
        btnAdvanced.Text = mresStrings.GetString("iMore") & "..."
        btnSimple.Text = mresStrings.GetString("iLess") & "..."
        lblContactName.Text = mresStrings.GetString("iContactName") & ":"
        lblCustomerName.Text = mresStrings.GetString("iCustomerName") & ":"
        lblFrom.Text = mresStrings.GetString("iFrom") & ":"
        lblMake.Text = mresStrings.GetString("iMake") & ":"
        lblModel.Text = mresStrings.GetString("iModel") & ":"
        lblPostCode.Text = mresStrings.GetString("iPostCode") & ":"
        lblRegistration.Text = mresStrings.GetString("iRegistration") & ":"
        lblSerialNo.Text = mresStrings.GetString("iSerialNo") & ":"
        lblTestDone.Text = mresStrings.GetString("iWhenTestDone")
        lblTestedBy.Text = mresStrings.GetString("iTestedBy") & ":"
        lblTestIDTest.Text = mresStrings.GetString("iTestID") & ":"
        lblTo.Text = mresStrings.GetString("iTo") & ":"
        lblTractorYear.Text = mresStrings.GetString("iTractorYear") & ":"
        radMonth.Text = mresStrings.GetString("iTestDoneMonth")
        radNone.Text = mresStrings.GetString("iTestDoneUnknown")
        radRange.Text = mresStrings.GetString("iTestDoneDates")
        radWeek.Text = mresStrings.GetString("iTestDoneWeek")
        radYear.Text = mresStrings.GetString("iTestDoneYear")

        ' In manufacturer mode the registration box is hidden, but FillDataSet still builds a
        ' Registration filter from its text.
        lblRegistration.Visible = Not l_ManufacturerMode
        txtRegistration.Visible = Not l_ManufacturerMode

        ' Starts in the compact layout, with the extra fields disabled and only the More button
        ' visible.
        More = False
    End Sub

#End Region ' Construction

    Private Property More() As Boolean
        Get
            Return mbMore
        End Get
        Set(ByVal bMore As Boolean)
            txtContactName.Enabled = bMore
            txtPostCode.Enabled = bMore
            txtSerialNo.Enabled = bMore
            txtTestedBy.Enabled = bMore
            txtTractorYear.Enabled = bMore

            radMonth.Enabled = bMore
            radNone.Enabled = bMore
            radRange.Enabled = bMore
            radWeek.Enabled = bMore
            radYear.Enabled = bMore

            If Not bMore Then
                ' Sets the outer height so the client area is exactly the constant. For example,
                ' with a 39-pixel border and title bar, Height becomes 130 + 39 = 169.
                Me.Height = mciNormalHeight + (Me.Height - Me.ClientSize.Height)
                btnAdvanced.Visible = True
                btnSimple.Visible = False
            Else
                Me.Height = mciFullHeight + (Me.Height - Me.ClientSize.Height)
                btnAdvanced.Visible = False
                btnSimple.Visible = True
                ' In the expanded layout, focus moves to the first of the newly enabled fields.
                txtContactName.Focus()
            End If

            ' The backing field is stored last, and the getter reads only this field.
            mbMore = bMore

        End Set
    End Property

#End Region ' Private

#Region " Friend "

#Region " Properties "

    Public ReadOnly Property TestSearchSet() As TestEntityDataSet
        Get
            Return mdsTestSearch
        End Get
    End Property

    Public ReadOnly Property TestID() As Integer
        Get
            Return miTestID
        End Get
    End Property

    Public ReadOnly Property RowCount() As Integer
        Get
            Return miRowCount
        End Get
    End Property

    Public ReadOnly Property DisplayCols() As clsGrid.ColumnInfo()
        Get
            Return msDisplayCols
        End Get
    End Property

#End Region ' Properties

#End Region ' Friend

#Region " Event Handlers "

    Private Sub OnlyPositiveIntegers_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtTractorYear.KeyPress, txtTestID.KeyPress

        ' Accepts only the digits 0 to 9 and Backspace. Every other typed key is swallowed by
        ' setting Handled.
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And _
           e.KeyChar <> ControlChars.Back Then
            e.Handled = True
        End If

    End Sub

    Private Sub radHandler_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radYear.CheckedChanged, radWeek.CheckedChanged, _
                                                                                                       radRange.CheckedChanged, radNone.CheckedChanged, _
                                                                                                       radMonth.CheckedChanged

        Dim rad As RadioButton = CType(sender, RadioButton)
        ' CheckedChanged fires both for the button being cleared and for the one being selected.
        ' Ignoring the cleared one lets only the new choice set the date pickers.
        If Not rad.Checked Then Return

        ' The From and To pickers are used only by the Range option, so they are enabled only
        ' while it is selected.
        If sender Is radRange Then
            dtpFrom.Enabled = True
            dtpTo.Enabled = True
        Else
            dtpFrom.Enabled = False
            dtpTo.Enabled = False
        End If

    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        FillDataSet(True)
        ' With zero or several matches TestID is left unchanged, and the caller must choose from
        ' TestSearchSet.
        If miRowCount = 1 Then
            miTestID = mdsTestSearch.aTest(0).TestID
        End If
    End Sub

    Private Sub btnShowAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' False adds no criteria, so the filter array ends up empty and the search returns every
        ' test.
        FillDataSet(False)
        If miRowCount = 1 Then
            miTestID = mdsTestSearch.aTest(0).TestID
        End If
    End Sub

    Private Sub btnAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSimple.Click, btnAdvanced.Click
        ' The More and Less buttons share this handler, and each click flips the layout.
        More = Not More
    End Sub

#End Region ' Event Handlers

#Region " Public Methods "

    Public Sub FillDataSet(ByVal bFilter As Boolean)

        Dim oTestInfo As clsInfoTest = New clsInfoTest(msConnectionString, -1)
        ' Eleven slots fit the largest possible set: TestID, the date range, four fixed text
        ' filters and five optional ones.
        Dim filters(10) As OleDatabase.Filter
        Dim iFilter As Integer = 0
        Dim dtFrom, dtTo As Date
        ' Cleared so that display columns from an earlier search do not carry over.
        msDisplayCols = Nothing

        Try

            If bFilter Then
                ' The TestID filter is added whether or not the box has text. How empty text is
                ' handled is left to GetFormValue.
                filters(iFilter).eStyle = OleDatabase.FilterStyle.Exact
                filters(iFilter).sColumnName = "TestID"
                OleDatabase.GetFormValue(filters(iFilter).uValue, txtTestID.Text)
                filters(iFilter).eType = OleDb.OleDbType.[Integer]
                iFilter += 1

                ' The None option adds no date filter at all.
                If Not radNone.Checked Then
                    If radMonth.Checked Then
                        ' The end bound is tomorrow so that tests from today are included. The
                        ' range runs from the same day last month up to tomorrow.
                        dtFrom = Today.AddMonths(-1)
                        dtTo = Today.AddDays(1)
                    ElseIf radRange.Checked Then
                        ' One day is added to the picked end date so that tests on that date are
                        ' included. For example, a picked end of the 5th gives an upper bound of
                        ' the 6th.
                        dtFrom = CType(dtpFrom.Text, Date)
                        dtTo = CType(dtpTo.Text, Date).AddDays(1)
                    ElseIf radWeek.Checked Then
                        dtFrom = Today.AddDays(-7)
                        dtTo = Today.AddDays(1)
                    ElseIf radYear.Checked Then
                        dtFrom = Today.AddYears(-1)
                        dtTo = Today.AddDays(1)
                    End If

                    filters(iFilter).eStyle = OleDatabase.FilterStyle.Between
                    filters(iFilter).sColumnName = "StartDate"
                    filters(iFilter).dStart = dtFrom
                    filters(iFilter).dEnd = dtTo
                    filters(iFilter).sValue = "StartDate"
                    filters(iFilter).eType = OleDb.OleDbType.DBTimeStamp
                    iFilter += 1
                End If
                ' These four text filters are always added, even when their boxes are empty.
                ' Whether an empty Containing filter matches everything is up to Search.
                filters(iFilter).eStyle = OleDatabase.FilterStyle.Containing
                filters(iFilter).sColumnName = "Registration"
                filters(iFilter).sValue = txtRegistration.Text
                filters(iFilter).eType = OleDb.OleDbType.VarWChar
                iFilter += 1

                filters(iFilter).eStyle = OleDatabase.FilterStyle.Containing
                filters(iFilter).sColumnName = "Make"
                filters(iFilter).sValue = txtMake.Text
                filters(iFilter).eType = OleDb.OleDbType.VarWChar
                iFilter += 1

                filters(iFilter).eStyle = OleDatabase.FilterStyle.Containing
                filters(iFilter).sColumnName = "Model"
                filters(iFilter).sValue = txtModel.Text
                filters(iFilter).eType = OleDb.OleDbType.VarWChar
                iFilter += 1

                filters(iFilter).eStyle = OleDatabase.FilterStyle.Containing
                filters(iFilter).sColumnName = "CustomerName"
                filters(iFilter).sValue = txtCustomerName.Text
                filters(iFilter).eType = OleDb.OleDbType.VarWChar
                iFilter += 1

                ' A VB string compared with Nothing is treated as empty text, so this filter is
                ' added only when the box has text. The column is then also added to DisplayCols.
                If txtContactName.Text <> Nothing Then
                    filters(iFilter).eStyle = OleDatabase.FilterStyle.Containing
                    filters(iFilter).sColumnName = "ContactName"
                    filters(iFilter).sValue = txtContactName.Text
                    filters(iFilter).eType = OleDb.OleDbType.VarWChar
                    SearchColAdd("ContactName", 75)
                    iFilter += 1
                End If

                If txtPostCode.Text <> Nothing Then
                    filters(iFilter).eStyle = OleDatabase.FilterStyle.Containing
                    filters(iFilter).sColumnName = "PostCode"
                    filters(iFilter).sValue = txtPostCode.Text
                    filters(iFilter).eType = OleDb.OleDbType.VarWChar
                    SearchColAdd("PostCode", 75)
                    iFilter += 1
                End If

                If txtSerialNo.Text <> Nothing Then
                    filters(iFilter).eStyle = OleDatabase.FilterStyle.Containing
                    filters(iFilter).sColumnName = "SerialNo"
                    filters(iFilter).sValue = txtSerialNo.Text
                    filters(iFilter).eType = OleDb.OleDbType.VarWChar
                    SearchColAdd("SerialNo", 75)
                    iFilter += 1
                End If

                ' The year must also parse as a number, because pasted text bypasses the KeyPress
                ' digit filter.
                If txtTractorYear.Text <> Nothing AndAlso IsNumeric(txtTractorYear.Text) Then
                    filters(iFilter).eStyle = OleDatabase.FilterStyle.Exact
                    filters(iFilter).sColumnName = "TractorYear"
                    OleDatabase.GetFormValue(filters(iFilter).uValue, txtTractorYear.Text)
                    filters(iFilter).eType = OleDb.OleDbType.[Integer]
                    SearchColAdd("TractorYear", 75)
                    iFilter += 1
                End If

                If txtTestedBy.Text <> Nothing Then
                    filters(iFilter).eStyle = OleDatabase.FilterStyle.Containing
                    filters(iFilter).sColumnName = "TestedBy"
                    filters(iFilter).sValue = txtTestedBy.Text
                    filters(iFilter).eType = OleDb.OleDbType.VarWChar
                    SearchColAdd("TestedBy", 75)
                    iFilter += 1
                End If
            End If

            ' Trims the array to the filters actually used. For example, six filters give
            ' filters(0 To 5), and an unfiltered call gives an empty array.
            ReDim Preserve filters(iFilter - 1)

            ' Constraints are turned off while Search fills the set. The Finally block turns them
            ' back on even if the search fails.
            mdsTestSearch.EnforceConstraints = False

            ' Search fills mdsTestSearch from the filters, and its return value becomes RowCount.
            miRowCount = oTestInfo.Search(mdsTestSearch, filters)

        Catch ex As Exception

            Throw ex

        Finally

            mdsTestSearch.EnforceConstraints = True

        End Try

    End Sub

#End Region ' Public Methods

    Private Sub SearchColAdd(ByVal sColName As String, Optional ByVal iWidth As Integer = 75)
        ' The first call creates a one-element array, and each later call grows it by one. The new
        ' column always goes in the last slot, so after ContactName and PostCode the array holds
        ' two entries in that order.
        If IsNothing(msDisplayCols) Then
            ReDim msDisplayCols(0)
        Else
            ReDim Preserve msDisplayCols(msDisplayCols.Length)
        End If
        msDisplayCols(msDisplayCols.Length - 1).sName = sColName
        msDisplayCols(msDisplayCols.Length - 1).iWidth = iWidth
    End Sub

End Class

Public Class frmList2
#Region " Member Variables "
    Private mbmGridList As BindingManagerBase               ' Binding Manager for list of data
    Private mresStrings As Resources.ResourceManager = New Resources.ResourceManager("DynaTest.Dyno", GetType(frmList2).Module.Assembly) ' Resource manager for language support
    Private miKey As Int32                       ' Selected key value
    Private muMode As OleDatabase.Mode                     ' Access mode for this screen
    Private meDataSet As DataSets                           ' Which dataset is this screen operating for
    ''' <summary>
    ''' Starting at -1 means the first assignment always differs, so the setter runs and sets the
    ''' buttons and the panel text even when the count is 0.
    ''' </summary>
    Private miRowCount As Int32 = -1                        ' Number of rows displayed
    Private miTotalRows As Int32                            ' Total number of rows in DB
    Private msDBLocation As String                          ' Database location
    Private mdsCustList As aCustomer                        ' Customer list
    Private mdsCustTractorList As aCustomerTractor          ' Customer Tractor list
    Private mdsTractorList As aTractor                      ' Tractor  list
    Private mdsTestList As TestEntityDataSet                      ' Test  list
    Private mclsCust As clsInfoCustomer                     ' Customer Data access Layer
    Private mclsReg As clsInfoTractor                       ' Customer Tractor Data access layer
    Private mclsMake As clsInfoTractorModel                 ' Tractor Model Data Access Layer
    Private mclsTest As clsInfoTest                         ' Test Data Access Layer
    Private m_ManufacturerMode As Boolean = False           ' Manufacturer mode status
    Private m_Editable As Boolean = True                    ' Editable status
    Private m_Export As Boolean = False                     ' Export Status
    Private m_CurrentTest As Int32                          ' Current Test 
    Private m_aiTests() As Int32                            ' List of Tests for Export
    Private mdvGridList As DataView                         ' DataView for the Grid
    Private muCols() As clsGrid.ColumnInfo                  ' Test columns to show (formatted again when the grid is bound again)
    ''' <summary>
    ''' Holds the IDs of rows hidden by Delete. Nothing means no rows are marked.
    ''' </summary>
    Private drDeletedRowIDs() As Int32 = Nothing            ' List of deleted rows
    Private mIDColumnName As String = ""                    ' ID Column name for deleted rows list
    Private mbFindingRow As Boolean = False                 ' Row Moving flag
    Private miDeleteCount As Int32                          ' Row Delete Count for this instance of the list
    Private Const mciDeleteMax As Integer = 500            ' Delete Max for this instance of the list
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Test starts at 1, so meDataSet, which starts at 0, matches no member until a ScreenSetup
    ''' overload assigns one.
    ''' </summary>
    Private Enum DataSets As Integer
        Test = 1
        Customer
        CustTractor
        Tractor
    End Enum

    Public Sub New(ByVal uMode As OleDatabase.Mode, ByVal sDBLocation As String, ByVal iRowCount As Integer, _
    ByRef dsCustList As aCustomer, ByVal sFilter As String, ByVal bEditable As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            ScreenSetup(uMode, sDBLocation, iRowCount, dsCustList, sFilter, bEditable)
            ' Delete and filtering read this column name, so it must match the ID column of the
            ' bound table. It stays empty if ScreenSetup throws.
            mIDColumnName = "CustomerID"
        Catch objException As Exception

            ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                mresStrings.GetString("tError"), False)

        End Try
    End Sub

    Public Sub New(ByVal uMode As OleDatabase.Mode, ByVal sDBLocation As String, ByVal iRowCount As Integer, _
   ByRef dsCustTractorList As aCustomerTractor, ByVal sFilter As String, ByVal l_Editable As Boolean, ByVal l_ManufacturerMode As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            ' The flag is set before ScreenSetup because SetupScreenProperties and the grid
            ' formatting read it during setup.
            m_ManufacturerMode = l_ManufacturerMode
            ScreenSetup(uMode, sDBLocation, iRowCount, dsCustTractorList, sFilter, l_Editable, m_ManufacturerMode)
            mIDColumnName = "CustTractorID"
        Catch objException As Exception

            ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                mresStrings.GetString("tError"), False)

        End Try
    End Sub

    Public Sub New(ByVal uMode As OleDatabase.Mode, ByVal sDBLocation As String, ByVal iRowCount As Integer, _
    ByRef dsTractorList As aTractor, ByVal sFilter As String, ByVal l_Editable As Boolean, ByVal l_ManufacturerMode As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            m_ManufacturerMode = l_ManufacturerMode

            ScreenSetup(uMode, sDBLocation, iRowCount, dsTractorList, sFilter, l_Editable, m_ManufacturerMode)
            mIDColumnName = "TractorID"
        Catch objException As Exception

            ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                mresStrings.GetString("tError"), False)

        End Try
    End Sub

    Public Sub New(ByVal uMode As OleDatabase.Mode, ByVal sDBLocation As String, ByVal uCols() As clsGrid.ColumnInfo, _
    ByVal iRowCount As Integer, ByRef pdsTestList As TestEntityDataSet, _
    ByVal l_ManufacturerMode As Boolean, ByVal l_Export As Boolean, ByVal l_CurrentTest As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            m_ManufacturerMode = l_ManufacturerMode
            ' m_Export must be set before ScreenSetup, because the ScreenMode setter uses it to
            ' relabel the Select button for bulk export.
            m_Export = l_Export
            m_CurrentTest = l_CurrentTest
            ScreenSetup(uMode, sDBLocation, uCols, iRowCount, pdsTestList, m_ManufacturerMode, l_Export)
            AddHandler Me.dgrdList2.CellBeginEdit, AddressOf dgrdList2_BeginEdit
            AddHandler Me.dgrdList2.CellEndEdit, AddressOf dgrdList2_EndEdit
            mIDColumnName = "TestID"
        Catch objException As Exception

            ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                mresStrings.GetString("tError"), False)

        End Try
    End Sub
#End Region

#Region " Form Methods "
    Private Property FindingRow() As Boolean
        Get
            Return mbFindingRow
        End Get
        Set(ByVal Value As Boolean)
            mbFindingRow = Value
        End Set
    End Property

    Public Property ScreenMode() As OleDatabase.Mode
        Get
            Return muMode
        End Get
        Set(ByVal Value As OleDatabase.Mode)
            ' Buttons are only relabelled when the mode changes. muMode is stored last, so code
            ' inside this block must not rely on ScreenMode already holding the new value.
            If Value <> ScreenMode Then
                If Value = OleDatabase.Mode.Maintanence Then
                    btnSelect.Text = mresStrings.GetString("iOK")
                    btnDelete.Text = mresStrings.GetString("iDelete")
                    btnDelete.Visible = True
                    btnEdit.Visible = False
                    btnNew.Visible = False
                    btnShow.Visible = False
                Else
                    If Value = OleDatabase.Mode.ListAll Then
                        btnSelect.Text = mresStrings.GetString("iOK")
                    Else
                        btnSelect.Text = mresStrings.GetString("iSelect")
                    End If
                    btnEdit.Text = mresStrings.GetString("iEdit") & "..."
                    btnNew.Text = mresStrings.GetString("iNew") & "..."
                    btnShow.Text = mresStrings.GetString("iShowAll")
                    btnShow.Visible = True
                    btnDelete.Visible = False
                    If DataSetDisplayed = DataSets.Test Then
                        btnEdit.Visible = False
                        btnNew.Visible = False
                        If m_Export Then
                            btnSelect.Text = mresStrings.GetString("iNewBulkExport") & "..."
                            btnShow.Visible = False
                        End If
                    Else
                        btnEdit.Visible = True
                        btnNew.Visible = True
                    End If
                End If
                btnCancel.Text = mresStrings.GetString("iCancel")
                muMode = Value
            End If
        End Set
    End Property

    Private Property DataSetDisplayed() As DataSets
        Get
            Return meDataSet
        End Get
        Set(ByVal Value As DataSets)
            Dim sProperty As String = String.Empty
            Dim sHelpText As String = String.Empty
            If Value <> meDataSet Then
                meDataSet = Value
            End If
        End Set
    End Property

    Public ReadOnly Property KeyID() As Integer
        Get
            Return miKey
        End Get
    End Property

    Public ReadOnly Property TestIDList() As Int32()
        Get
            Return m_aiTests
        End Get
    End Property

    Public ReadOnly Property CustList() As aCustomer
        Get
            ' Each list property is Nothing unless the matching constructor was used.
            If Not IsNothing(mdsCustList) Then
                Return mdsCustList
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property CustTractorList() As aCustomerTractor
        Get
            If Not IsNothing(mdsCustTractorList) Then
                Return mdsCustTractorList
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property TractorList() As aTractor
        Get
            If Not IsNothing(mdsTractorList) Then
                Return mdsTractorList
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property TestList() As TestEntityDataSet
        Get
            Try
                Return mdsTestList

            Catch objException As Exception

                Return Nothing
            End Try
        End Get
    End Property

    Private Property DBLocation() As String
        Get
            Return msDBLocation
        End Get
        Set(ByVal Value As String)
            msDBLocation = Value
        End Set
    End Property

    Private Property RowCount() As Integer
        Get
            Return miRowCount
        End Get
        Set(ByVal Value As Integer)
            If Value <> miRowCount Then
                If ScreenMode <> OleDatabase.Mode.Maintanence Then
                    If Value > 0 Then
                        btnEdit.Enabled = True
                        btnSelect.Enabled = True
                    Else
                        btnEdit.Enabled = False
                        btnSelect.Enabled = False
                    End If
                End If
                Dim sCount As String
                If Value > 0 Then sCount = Value.ToString Else sCount = mresStrings.GetString("iNone")
                panFound.Text = String.Format(mresStrings.GetString("tList"), sCount)
                miRowCount = Value
                ' When every row in the database is already displayed, Show All has nothing more
                ' to load and is disabled.
                If TotalRows = miRowCount Then
                    btnShow.Enabled = False
                Else
                    btnShow.Enabled = True
                End If
            End If
        End Set
    End Property

    Private Property TotalRows() As Integer
        Get
            Return miTotalRows
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the value the field already holds does nothing. That includes 0 on first
            ' use, which leaves panTotal's text unchanged.
            If Value <> miTotalRows Then
                Dim sCount As String

                If Value > 0 Then sCount = Value.ToString Else sCount = mresStrings.GetString("iNone")
                panTotal.Text = String.Format(mresStrings.GetString("iTotal"), sCount)
                miTotalRows = Value
            End If
        End Set
    End Property


    Private Sub SetupScreenProperties()
        ' Setup the screen attributes
        Dim sText As String = ""
        Select Case DataSetDisplayed
            Case DataSets.Customer
                If muMode = OleDatabase.Mode.Maintanence Then
                    sText = "iCustomersMaintain"
                Else
                    If m_Editable Then
                        sText = "iCustomersEdit"
                    Else
                        sText = "iCustomersSelect"
                    End If
                End If
                If muMode = OleDatabase.Mode.Maintanence Then
                    Me.Icon = My.Resources.Customer_Delete_16x161
                Else
                    Me.Icon = My.Resources.Customers_16x161
                End If
            Case DataSets.CustTractor
                If muMode = OleDatabase.Mode.Maintanence Then
                    sText = IIf(m_ManufacturerMode, "iEnginesMaintain", "iTractorsMaintain")
                Else
                    If m_Editable Then
                        sText = IIf(m_ManufacturerMode, "iEnginesEdit", "iTractorsEdit")
                    Else
                        sText = IIf(m_ManufacturerMode, "iEnginesSelect", "iTractorsSelect")
                    End If
                End If
                If muMode = OleDatabase.Mode.Maintanence Then
                    Me.Icon = My.Resources.Customer_Equipment_Delete_16x161
                Else
                    Me.Icon = My.Resources.Customer_Equipment_16x161
                End If
            Case DataSets.Test
                If muMode = OleDatabase.Mode.Maintanence Then
                    sText = "iTestsMaintain"
                ElseIf m_Export Then
                    sText = "iTestsExport"
                Else
                    sText = "iTestsSelect"
                End If
                If muMode = OleDatabase.Mode.Maintanence Then
                    Me.Icon = My.Resources.Database_Test_Delete_16x161
                ElseIf m_Export Then
                    Me.Icon = My.Resources.Export_16x161
                Else
                    Me.Icon = My.Resources.find_16x161
                End If

            Case DataSets.Tractor
                If muMode = OleDatabase.Mode.Maintanence Then
                    sText = IIf(m_ManufacturerMode, "iEngineModelsMaintain", "iTractorModelsMaintain")
                Else
                    If m_Editable Then
                        sText = IIf(m_ManufacturerMode, "iEngineModelsEdit", "iTractorModelsEdit")
                    Else
                        sText = IIf(m_ManufacturerMode, "iEngineModelsSelect", "iTractorModelsSelect")
                    End If
                End If
                If muMode = OleDatabase.Mode.Maintanence Then
                    Me.Icon = My.Resources.Equipment_Model__Delete_16x161
                Else
                    Me.Icon = My.Resources.Equipment_Model_16x161
                End If
        End Select
        Me.Text = mresStrings.GetString(sText)
    End Sub

    Private Sub ScreenSetup(ByVal uMode As OleDatabase.Mode, ByVal sDBLocation As String, ByVal iRowCount As Integer, ByRef dsCustList As aCustomer, _
    ByVal sFilter As String, ByVal bEditable As Boolean)

        ' The dataset kind and m_Editable must be set before ScreenSetupCommon. The ScreenMode
        ' setter and SetupScreenProperties both read them to pick button labels, the window title
        ' and the icon.
        DataSetDisplayed = DataSets.Customer
        m_Editable = bEditable
        ' Set the screen mode and row count from the menu screen to open grid screens
        ScreenSetupCommon(uMode, sDBLocation, iRowCount)

        'Instantiate the Databases for this database
        mdsCustList = New aCustomer
        mdsCustList.DataSetName = "aCustomer"
        mbmGridList = Me.BindingContext(mdsCustList, "aCustomer")
        ' PositionChanged is only wired outside Maintenance mode. In Maintenance mode miKey
        ' changes only through direct calls to PositionChanged or GetReturnKey.
        If ScreenMode <> OleDatabase.Mode.Maintanence Then
            AddHandler mbmGridList.PositionChanged, AddressOf PositionChanged
            dgrdList2.DataMember = "aCustomer"
            dgrdList2.DataSource = mdsCustList
        Else
            dgrdList2.DataMember = "aCustomer"
            dgrdList2.DataSource = mdsCustList
        End If
        ' Merge copies the caller's rows into this form's own dataset after the grid is bound, so
        ' the grid shows them. Edits stay in the copy, and callers read the copy back through
        ' CustList.
        mdsCustList.Merge(dsCustList)
        clsInfoCustomer.DataViewGridFormat(dgrdList2, ScreenMode)

        ScreenSetupCommonPost(sFilter, bEditable)
    End Sub

    Private Sub ScreenSetup(ByVal uMode As OleDatabase.Mode, ByVal sDBLocation As String, ByVal iRowCount As Integer, ByRef dsCustTractorList As aCustomerTractor, _
    ByVal sFilter As String, ByVal l_Editable As Boolean, ByVal l_ManufacturerMode As Boolean)
        DataSetDisplayed = DataSets.CustTractor
        m_Editable = l_Editable 
        ' Set the screen mode and row count from the menu screen to open grid screens
        ScreenSetupCommon(uMode, sDBLocation, iRowCount)

        'Instantiate the Databases for this database
        mdsCustTractorList = New aCustomerTractor
        mdsCustTractorList.DataSetName = "aCustomerTractor"
        mbmGridList = Me.BindingContext(mdsCustTractorList, "aCustomerTractor")
        If ScreenMode <> OleDatabase.Mode.Maintanence Then
            AddHandler mbmGridList.PositionChanged, AddressOf PositionChanged
            dgrdList2.DataMember = "aCustomerTractor"
            dgrdList2.DataSource = mdsCustTractorList
        Else
            ' The grid stays bound to the dataset, not to this view, so the view's Allow flags do
            ' not restrict grid editing.
            mdvGridList = New DataView(mdsCustTractorList.bs)
            mdvGridList.AllowNew = False
            mdvGridList.AllowEdit = False
            mdvGridList.AllowDelete = False
            dgrdList2.DataMember = "aCustomerTractor"
            dgrdList2.DataSource = mdsCustTractorList
        End If
        mdsCustTractorList.Merge(dsCustTractorList)
        clsInfoTractor.DataViewGridFormat(dgrdList2, ScreenMode, DBLocation, l_Editable, l_ManufacturerMode)

        ScreenSetupCommonPost(sFilter, l_Editable)
    End Sub

    Private Sub ScreenSetup(ByVal uMode As OleDatabase.Mode, ByVal sDBLocation As String, ByVal iRowCount As Integer, ByRef dsTractorList As aTractor, _
    ByVal sFilter As String, ByVal l_Editable As String, ByVal l_ManufacturerMode As Boolean)
        DataSetDisplayed = DataSets.Tractor
        m_Editable = l_Editable
        ' Set the screen mode and row count from the menu screen to open grid screens
        ScreenSetupCommon(uMode, sDBLocation, iRowCount)

        'Instantiate the Databases for this database
        mdsTractorList = New aTractor
        mdsTractorList.DataSetName = "aTractor"
        mbmGridList = Me.BindingContext(mdsTractorList, "aTractor")
        If ScreenMode <> OleDatabase.Mode.Maintanence Then
            AddHandler mbmGridList.PositionChanged, AddressOf PositionChanged
            dgrdList2.DataMember = "aTractor"
            dgrdList2.DataSource = mdsTractorList
        Else
            dgrdList2.DataMember = "aTractor"
            dgrdList2.DataSource = mdsTractorList
        End If
        mdsTractorList.Merge(dsTractorList)
        clsInfoTractorModel.DataViewGridFormat(dgrdList2, ScreenMode, DBLocation, l_ManufacturerMode)

        ScreenSetupCommonPost(sFilter, l_Editable)
    End Sub


    Private Sub ScreenSetup(ByVal uMode As OleDatabase.Mode, ByVal sDBLocation As String, ByVal uCols() As clsGrid.ColumnInfo, _
    ByVal iRowCount As Integer, ByRef dsTestList As TestEntityDataSet, ByVal l_ManufacturerMode As Boolean, ByVal l_Export As Boolean)
        ' Set Data set
        DataSetDisplayed = DataSets.Test
        m_Editable = False
        ' Set the screen mode and row count from the menu screen to open grid screens
        ScreenSetupCommon(uMode, sDBLocation, iRowCount)

        'Instantiate the Databases for this database
        mdsTestList = New TestEntityDataSet
        mdsTestList.DataSetName = "aTest"
        ' Tests have no text search. The 27-pixel search strip is hidden, and the grid is moved up
        ' and grown by 28 pixels to take its place.
        panSearch.Visible = False
        dgrdList2.Location = New System.Drawing.Point(0, 0)
        dgrdList2.Size = New System.Drawing.Size(dgrdList2.Size.Width, dgrdList2.Size.Height + 28)
        mbmGridList = Me.BindingContext(mdsTestList, "aTest")
        If ScreenMode <> OleDatabase.Mode.Maintanence Then
            AddHandler mbmGridList.PositionChanged, AddressOf PositionChanged
            dgrdList2.DataMember = "aTest"
            dgrdList2.DataSource = mdsTestList
        Else
            dgrdList2.DataMember = "aTest"
            dgrdList2.DataSource = mdsTestList
        End If
        ' ScreenSetupCommonPost is not called for tests, so no filter text is set and the grid's
        ' read-only state and selection mode come only from DataViewGridFormat.
        mdsTestList.Merge(dsTestList)
        muCols = uCols
        clsInfoTest.DataViewGridFormat(dgrdList2, ScreenMode, DBLocation, uCols, l_ManufacturerMode, l_Export)
    End Sub

    Private Sub ScreenSetupCommon(ByVal uMode As OleDatabase.Mode, ByVal sDBLocation As String, ByVal iRowCount As Integer)
        ' Set the screen mode and row count from the menu screen to open grid screens
        ScreenMode = uMode
        DBLocation = sDBLocation
        Select Case DataSetDisplayed
            Case DataSets.Customer
                mclsCust = New clsInfoCustomer(DBLocation, -1)
                ' TotalRows is assigned before RowCount because the RowCount setter compares the
                ' two to enable or disable Show All.
                TotalRows = mclsCust.Count()
            Case DataSets.CustTractor
                mclsReg = New clsInfoTractor(DBLocation, -1)
                TotalRows = mclsReg.Count
            Case DataSets.Tractor
                mclsMake = New clsInfoTractorModel(DBLocation, -1)
                TotalRows = mclsMake.Count
            Case DataSets.Test
                mclsTest = New clsInfoTest(DBLocation, -1)
                TotalRows = mclsTest.Count
        End Select
        RowCount = iRowCount
        SetupScreenProperties()
        Dim sSearchText As String = mresStrings.GetString("iSearchString")
        lblSearch.Text = sSearchText
    End Sub
    Private Sub ScreenSetupCommonPost(ByVal sFilter As String, ByVal bEditable As Boolean)
        If bEditable Then
            btnEdit.Visible = True
            dgrdList2.ReadOnly = False
            dgrdList2.SelectionMode = DataGridViewSelectionMode.CellSelect
        Else
            btnEdit.Visible = False
            dgrdList2.ReadOnly = True
            dgrdList2.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End If
        If muMode = OleDatabase.Mode.Maintanence Then
            btnSelect.Text = mresStrings.GetString("iMaintainButton")
        ElseIf bEditable = True Then
            btnSelect.Text = mresStrings.GetString("iEditButton")
        Else
            btnSelect.Text = mresStrings.GetString("iSelectButton")
        End If
        txtSearch.Text = sFilter
    End Sub

    Private Sub FindKeyInDataSet(ByVal iKeyID As Integer)
        Dim iCounter As Integer
        FindingRow = True
        Dim uDataSet As DataSets = DataSetDisplayed
        Select Case uDataSet
            Case DataSets.Customer
                ' Setting Position to the value it already has raises no PositionChanged. When the
                ' list already sits on row 0, the handler is called directly so KeyID reflects row
                ' 0 before the scan starts.
                If Me.BindingContext(mdsCustList, "aCustomer").Position = 0 Then PositionChanged(mbmGridList, New System.EventArgs)
                For iCounter = 0 To Me.BindingContext(mdsCustList, "aCustomer").Count - 1
                    ' Each move raises PositionChanged, which refreshes miKey and so KeyID. The
                    ' loop stops on the matching row. If no row matches, the position is left on
                    ' the last row. Tests have no case here, so their position is never moved.
                    Me.BindingContext(mdsCustList, "aCustomer").Position = iCounter
                    If iKeyID = KeyID Then Exit For
                Next
            Case DataSets.CustTractor
                If Me.BindingContext(mdsCustTractorList, "aCustomerTractor").Position = 0 Then PositionChanged(mbmGridList, New System.EventArgs)
                For iCounter = 0 To Me.BindingContext(mdsCustTractorList, "aCustomerTractor").Count - 1
                    Me.BindingContext(mdsCustTractorList, "aCustomerTractor").Position = iCounter
                    If iKeyID = KeyID Then Exit For
                Next
            Case DataSets.Tractor
                If Me.BindingContext(mdsTractorList, "aTractor").Position = 0 Then PositionChanged(mbmGridList, New System.EventArgs)
                For iCounter = 0 To Me.BindingContext(mdsTractorList, "aTractor").Count - 1
                    Me.BindingContext(mdsTractorList, "aTractor").Position = iCounter
                    If iKeyID = KeyID Then Exit For
                Next

        End Select
        FindingRow = False
    End Sub
#End Region
#Region " Routines "
    Private Sub PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' With no rows there is nothing current, and miKey keeps its previous value.
            If RowCount > 0 Then
                Dim bm As BindingManagerBase = DirectCast(sender, BindingManagerBase)
                ' Current can be something other than a DataRowView, or no row at all (Position -1),
                ' while the list is being rebound. The key is then left unchanged.
                If bm.Position < 0 Then Return
                If bm.Current.GetType IsNot GetType(System.Data.DataRowView) Then Return
                Dim drv As DataRowView = DirectCast(bm.Current, DataRowView)

                Select Case DataSetDisplayed
                    Case DataSets.Test
                        miKey = drv("TestID")
                    Case DataSets.Customer
                        miKey = drv("CustomerID")
                    Case DataSets.CustTractor
                        miKey = drv("CustTractorID")
                    Case DataSets.Tractor
                        miKey = drv("TractorID")
                End Select
            End If
        Catch objException As Exception

            ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                mresStrings.GetString("tError"), False)

        End Try
    End Sub

    Private Sub dgrdList_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If FindingRow Then
            End If
        Catch objException As Exception

            ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                mresStrings.GetString("tError"), False)

        End Try
    End Sub

    Private Sub dgrdList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The SELECT button gets pressed in the event of a double click occurring anywhere in the grid view.
        If ScreenMode = OleDatabase.Mode.Search Then
            Try
                btnSelect.PerformClick()

            Catch objException As Exception

                ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                    mresStrings.GetString("tError"), False)

            End Try
        End If
    End Sub
#End Region
#Region " Button Handlers "
    Private Sub frmList2_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Save data from the screen
            PositionChanged(mbmGridList, Nothing)
            ' The BindingManagerObject will set off the Leave() event, so a special call has been placed to do the final save.
            mbmGridList.EndCurrentEdit()
        Catch objException As Exception

            ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                mresStrings.GetString("tError"), False)

        End Try
    End Sub


    Private Sub Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Try
            ' ValidateData() is performed by the BindingManagerObject when the CurrentRow property is changed
            Dim aRowsToDelete() As Int32 = Nothing
            Dim iCounter As Int32
            Dim iTotalRows As Int32 = 0
            For iCounter = 0 To Me.dgrdList2.SelectedRows.Count - 1
                If aRowsToDelete Is Nothing Then ReDim aRowsToDelete(0) Else ReDim Preserve aRowsToDelete(UBound(aRowsToDelete) + 1)
                aRowsToDelete(UBound(aRowsToDelete)) = Me.dgrdList2.SelectedRows(iCounter).Index
            Next
            ' The grid cannot hide the row that holds the current cell, so the current cell is
            ' cleared before any selected row is hidden.
            Me.dgrdList2.CurrentCell = Nothing
            LeaveCurrencyPosition()
            If Not aRowsToDelete Is Nothing Then
                ' The IDs hidden by an earlier Delete are kept.
                Dim iFirst As Int32 = If(drDeletedRowIDs Is Nothing, 0, drDeletedRowIDs.Length)
                ReDim Preserve drDeletedRowIDs(iFirst + UBound(aRowsToDelete))
                For iCounter = LBound(aRowsToDelete) To UBound(aRowsToDelete)
                    dgrdList2.Rows(aRowsToDelete(iCounter)).Selected = False
                    ' Rows are only hidden here, and their IDs are kept in drDeletedRowIDs. The
                    ' actual DataRow.Delete happens when OK is pressed, so Cancel leaves the data
                    ' untouched.
                    dgrdList2.Rows(aRowsToDelete(iCounter)).Visible = False
                    drDeletedRowIDs(iFirst + iCounter) = Me.dgrdList2.Rows(aRowsToDelete(iCounter)).Cells(mIDColumnName).Value
                Next
            End If
            ' Calculate new displayed row count
            For iCounter = 0 To Me.dgrdList2.Rows.Count - 1
                If Me.dgrdList2.Rows(iCounter).Visible Then iTotalRows = iTotalRows + 1
            Next
            RowCount = iTotalRows
            ' TotalRows is set to the visible count as well, so the two match and the Show All
            ' button stays disabled.
            TotalRows = iTotalRows

        Catch objException As Exception

            ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                mresStrings.GetString("tError"), False)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Under Mono the grid will not hide the row at the currency manager's position either, where
    ''' a cleared current cell (or a sort) leaves it, so the manager is set on no row (its
    ''' listposition field).
    ''' </summary>
    Private Sub LeaveCurrencyPosition()
        GetType(CurrencyManager).GetField("listposition", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(mbmGridList, -1)
    End Sub

    Private Sub Delete2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim iCounter As Int32
        Dim aRowsToDelete() As Int32 = Nothing
        Try
            ' ValidateData() is performed by the BindingManagerObject when the CurrentRow property is changed

            For iCounter = 0 To DirectCast(dgrdList2.DataSource, DataView).Count - 1
            Next
            If Not IsNothing(aRowsToDelete) Then
                For iCounter = aRowsToDelete.Length - 1 To 0 Step -1
                    mbmGridList.RemoveAt(aRowsToDelete(iCounter))
                    RowCount = RowCount - 1
                    TotalRows = TotalRows - 1
                Next
            End If
            If miDeleteCount = mciDeleteMax Then
                MsgBox(String.Format(mresStrings.GetString("wDeleteMax"), mciDeleteMax), MsgBoxStyle.Exclamation, mresStrings.GetString("tWarn"))
                btnDelete.Enabled = False
            End If

        Catch objException As Exception

            ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                mresStrings.GetString("tError"), False)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub dgrdList_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click
        Dim dsClData As aCustomer
        Dim dsCustomerTractor As aCustomerTractor
        Dim dsTractor As aTractor
        Dim dsTestList As TestEntityDataSet

        Try
            ' Show every row in the database.  
            ' Clear the existing rows.  
            ' Clear the filter text box - they are obviously going to do a different search type query.
            dsClData = New aCustomer
            dsCustomerTractor = New aCustomerTractor
            dsTractor = New aTractor
            dsTestList = New TestEntityDataSet
            ' Clearing the box fires txtSearch_TextChanged, which applies an empty filter and
            ' makes every row visible before the reload.
            txtSearch.Text = ""
            Select Case DataSetDisplayed
                Case DataSets.Customer
                    ' Search with Nothing loads every row. Its return value becomes the displayed
                    ' row count.
                    RowCount = mclsCust.Search(dsClData, Nothing)
                    mdsCustList.Merge(dsClData)
                Case DataSets.CustTractor
                    RowCount = mclsReg.Search(dsCustomerTractor, Nothing)
                    mdsCustTractorList.Merge(dsCustomerTractor)
                Case DataSets.Tractor
                    RowCount = mclsMake.Search(dsTractor, Nothing)
                    mdsTractorList.Merge(dsTractor)
                Case DataSets.Test
                    RowCount = mclsTest.Search(dsTestList, Nothing)
                    mdsTestList.Merge(dsTestList)
            End Select
        Catch objException As Exception

            ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                mresStrings.GetString("tError"), False)

        End Try
    End Sub

    Private Sub SetExportTestList()
        ' Obtain a list of selected keys for export
        ReDim m_aiTests(dgrdList2.SelectedRows.Count - 1)
        If dgrdList2.SelectedRows.Count > 0 Then
            Dim iCount As Integer
            For iCount = 0 To dgrdList2.SelectedRows.Count - 1
                m_aiTests(iCount) = dgrdList2.SelectedRows.Item(iCount).Cells("TestID").Value
            Next
        End If
    End Sub

    ''' <summary>
    ''' iKeyID -1 opens the dialog for a new record. Test and model datasets open no dialog, so
    ''' bChanged stays False for them.
    ''' </summary>
    Private Sub NewEditDialogue(ByVal iKeyID As Integer, ByRef iNewKeyID As Integer, ByRef bChanged As Boolean)


        Select Case DataSetDisplayed
            Case DataSets.Customer
                Dim frmDia As New frmCustomer(DBLocation, iKeyID)
                If frmDia.ShowDialog() = Windows.Forms.DialogResult.OK Then bChanged = True
                iNewKeyID = frmDia.KeyID.iValue
                frmDia.Dispose()
            Case DataSets.CustTractor
                Dim frmDia As New frmTractor(DBLocation, m_ManufacturerMode, iKeyID)
                If frmDia.ShowDialog() = Windows.Forms.DialogResult.OK Then bChanged = True
                iNewKeyID = frmDia.KeyID.iValue
                frmDia.Dispose()
            Case DataSets.Test
                ' not implemented
            Case DataSets.Tractor
                ' not implemented
        End Select

        If bChanged Then
            ' Only a new record that came back with a real key adds to the total. An edit leaves
            ' the total unchanged.
            If iKeyID = -1 And iNewKeyID <> -1 Then TotalRows = TotalRows + 1
            ' Reloading also clears the search text, so the new or edited row is visible when
            ' FindKeyInDataSet moves to it.
            btnShow_Click(Nothing, Nothing)
            If iNewKeyID <> -1 Then
                FindKeyInDataSet(iNewKeyID)
            End If
        End If
    End Sub

    Private Sub btnNewEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click, btnNew.Click
        Dim iKeyID As Integer = -1
        Dim iNewKeyID As Integer
        Dim bChanged As Boolean = False
        If sender Is btnEdit Then
            ' key value 0 in this code is valid, so use -1 to indicate
            ' no id selected, not 0 which can be a valid ID in the table.
            PositionChanged(mbmGridList, Nothing)
            iKeyID = KeyID
        End If
        Try
            NewEditDialogue(iKeyID, iNewKeyID, bChanged)
        Catch objException As Exception

            ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                mresStrings.GetString("tError"), False)
        End Try
    End Sub

    Private Sub frmList2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim TheRow As DataGridViewRow
        Dim TheCell As DataGridViewCell
        Dim theExportCell As DataGridViewCell
        ' Any selection the grid makes while binding is cleared, so nothing counts as picked until
        ' the user chooses.
        For Each TheRow In dgrdList2.SelectedRows
            TheRow.Selected = False
        Next
        For Each TheCell In dgrdList2.SelectedCells
            TheCell.Selected = False
        Next
        ' The form is shown first because Focus has no effect on controls that are not yet
        ' visible.
        MyBase.Show()
        If RowCount = 1 Then
            btnSelect.Focus()
        Else
            btnCancel.Focus()
        End If
        ' The filter passed to the constructor is applied again now that the grid holds its rows.
        doApplyFilter(txtSearch.Text)
        If (Not m_Editable) And (muMode <> OleDatabase.Mode.Maintanence) Then
            txtSearch.SelectAll()
            txtSearch.Focus()
        End If
        If m_Export Then
            ' Highlight the last viewed test
            If Not IsNothing(m_CurrentTest) Then
                For Each TheRow In dgrdList2.Rows
                    theExportCell = TheRow.Cells("TestID")
                    If CInt(theExportCell.Value) = m_CurrentTest Then
                        TheRow.Selected = True
                        ' Making the cell current also scrolls the last viewed test into view.
                        Me.dgrdList2.CurrentCell = theExportCell
                        Exit For

                    End If
                Next
            End If
        End If
        ' Autoscale the columns based on header width and data values
        ' Redisable column resize after the first AutoResizeColumns command has been
        ' used to resize the columns so they dont get resized weird.
        Me.dgrdList2.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        ' This sizes the columns once to their header text.
        Me.dgrdList2.AutoResizeColumns(System.Windows.Forms.DataGridViewAutoSizeColumnsMode.ColumnHeader)

    End Sub

    Private Sub dgrdList2_BeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgrdList2.CellBeginEdit
        Dim dgvCell As DataGridViewCell
        Dim dgvCbCell As DataGridViewComboBoxCell
        Dim dgvMakeCell As DataGridViewCell
        Dim theCell As DataGridViewCell
        dgvCell = CType(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex)

        ' If the custtractor dataset is operational, and the cell that is entering the edit mode is the Tractor column
        ' proceed with the rest of the function.
        If DataSetDisplayed = DataSets.CustTractor Then
            ' The row's Make limits the TractorID drop-down to that make's models. The list is
            ' read from the database each time the cell starts editing.
            If dgvCell.OwningColumn.Name = "TractorID" Then
                ' Obtain the make of the row
                dgvMakeCell = Nothing
                For Each theCell In dgvCell.OwningRow.Cells
                    If theCell.OwningColumn.Name = "Make" Then
                        dgvMakeCell = theCell
                    End If
                Next
                ' This assignment requires the TractorID column to be a combo box column, or the
                ' conversion fails.
                dgvCbCell = dgvCell
                If Not IsNothing(dgvMakeCell) Then
                    ' Obtain a list of models and then retrieve the datatable
                    Dim clsLoad As New clsInfoTractorModel(DBLocation, -1)
                    Dim aLoad As New aTractor
                    clsLoad.Search(aLoad, dgvMakeCell.Value)
                    dgvCbCell.DataSource = aLoad.bu
                End If
            End If
        End If

    End Sub

    Private Sub dgrdList2_DataBindingComplete(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles dgrdList2.DataBindingComplete
        If TypeOf (sender) Is DataGridView Then
            Dim theDGVSender As DataGridView = CType(sender, DataGridView)
            Select Case DataSetDisplayed
                Case DataSets.Customer
                    ' Mono binds the grid again when it is shown, making its columns afresh; the
                    ' other lists' formats change their columns outside maintenance mode.
                    clsInfoCustomer.DataViewGridFormat(theDGVSender, ScreenMode)
                Case DataSets.CustTractor
                    If ScreenMode = OleDatabase.Mode.Maintanence Then clsInfoTractor.DataViewGridFormat(theDGVSender, ScreenMode, DBLocation, m_Editable, m_ManufacturerMode)
                    If Not IsNothing(theDGVSender.Columns("CustomerID")) Then
                        ' DisplayIndex must be less than ColumnCount, so each move is guarded.
                        ' Indexes are assigned in rising order so later moves do not push earlier
                        ' ones out of place.
                        If theDGVSender.ColumnCount > 7 Then
                            theDGVSender.Columns("CustomerID").DisplayIndex = 7
                        End If

                    End If
                    If Not IsNothing(theDGVSender.Columns("Make")) Then
                        If theDGVSender.ColumnCount > 8 Then
                            theDGVSender.Columns("Make").DisplayIndex = 8
                        End If

                    End If
                    If Not IsNothing(theDGVSender.Columns("TractorID")) Then
                        If theDGVSender.ColumnCount > 9 Then
                            theDGVSender.Columns("TractorID").DisplayIndex = 9
                        End If
                    End If

                Case DataSets.Tractor
                    If ScreenMode = OleDatabase.Mode.Maintanence Then clsInfoTractorModel.DataViewGridFormat(theDGVSender, ScreenMode, DBLocation, m_ManufacturerMode)
                    If Not IsNothing(theDGVSender.Columns("Make")) Then
                        If theDGVSender.ColumnCount > 1 Then
                            theDGVSender.Columns("Make").DisplayIndex = 1
                        End If
                    End If

                    ' Dumn column setup order, so force it here
                Case DataSets.Test
                    ' Mono binds the grid again when it is shown, making its columns afresh.
                    clsInfoTest.DataViewGridFormat(theDGVSender, ScreenMode, DBLocation, muCols, m_ManufacturerMode, m_Export)
                    If Not IsNothing(theDGVSender.Columns("TestID")) Then
                        If theDGVSender.ColumnCount > 1 Then
                            theDGVSender.Columns("TestID").DisplayIndex = 1
                        End If

                    End If
                    If Not IsNothing(theDGVSender.Columns("StartDate")) Then
                        If theDGVSender.ColumnCount > 2 Then
                            theDGVSender.Columns("StartDate").DisplayIndex = 2
                        End If

                    End If
                    ' Tests show Registration in tractor mode and SerialNo in manufacturer mode.
                    ' Both use display slot 3.
                    If Not m_ManufacturerMode Then
                        If Not IsNothing(theDGVSender.Columns("Registration")) Then
                            If theDGVSender.ColumnCount > 3 Then
                                theDGVSender.Columns("Registration").DisplayIndex = 3
                            End If
                        End If
                    End If
                    If m_ManufacturerMode Then
                        If Not IsNothing(theDGVSender.Columns("SerialNo")) Then
                            If theDGVSender.ColumnCount > 3 Then
                                theDGVSender.Columns("SerialNo").DisplayIndex = 3
                            End If
                        End If
                    End If

                    If Not IsNothing(theDGVSender.Columns("Make")) Then
                        If theDGVSender.ColumnCount > 4 Then
                            theDGVSender.Columns("Make").DisplayIndex = 4
                        End If
                    End If
                    If Not IsNothing(theDGVSender.Columns("Model")) Then
                        If theDGVSender.ColumnCount > 5 Then
                            theDGVSender.Columns("Model").DisplayIndex = 5
                        End If
                    End If
                    If Not IsNothing(theDGVSender.Columns("CustomerName")) Then
                        If theDGVSender.ColumnCount > 6 Then
                            theDGVSender.Columns("CustomerName").DisplayIndex = 6
                        End If
                    End If
            End Select

        End If
    End Sub

    Private Sub dgrdList2_EndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgrdList2.CellEndEdit
        ' Check the value that has been entered into the Make column - if there is a value in the
        ' Tractor column, then check that it appropriate and valid for the new Make (in which case
        ' if it is not appropriate the value in Tractor column will be removed and the make value properly changed.
        Dim dgvCell As DataGridViewCell
        dgvCell = CType(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex)

        ' If the custtractor dataset is operational, and the cell that is leaving the edit mode is the Make column
        ' proceed with the rest of the function.
        If DataSetDisplayed = DataSets.CustTractor Then
            ' After Make changes, the row's TractorID is kept only if it is one of the new make's
            ' models. Otherwise it is cleared to DBNull.
            If dgvCell.OwningColumn.Name = "Make" Then
                ' Obtain the tractor cell of the row
                Dim theTractorCell As DataGridViewComboBoxCell = Nothing
                For Each theCell As DataGridViewCell In dgvCell.OwningRow.Cells
                    If theCell.OwningColumn.Name = "TractorID" Then
                        theTractorCell = CType(theCell, DataGridViewComboBoxCell)
                    End If
                Next
                If Not IsNothing(theTractorCell) Then
                    ' Obtain a list of models and then retrieve the datatable
                    Dim clsLoad As New clsInfoTractorModel(DBLocation, -1)
                    Dim aLoad As New aTractor
                    If Not (theTractorCell.Value.Equals(DBNull.Value)) Then    ' if theres no value then obviously dont worry about this
                        Dim iID As Integer = theTractorCell.Value       ' get record id
                        clsLoad.Search(aLoad, dgvCell.Value)
                        Dim bFound As Boolean = False                   ' found flag

                        ' check all the rows
                        For Each aRow As aTractor.aTractorRow In aLoad.bu.Rows
                            ' If the row id == the tractor id,
                            If aRow.TractorID = iID Then
                                bFound = True
                            End If
                        Next
                        ' if not found, then clear the tractor
                        If Not bFound Then
                            theTractorCell.Value = DBNull.Value
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Function GetRowsToDel(ByVal datatable As DataTable) As DataRow()
        Dim iCounter As Integer
        Dim aRowsToDelete() As DataRow = Nothing
        ' Hidden rows are taken as rows to delete, and grid row i is used as table row i.
        For iCounter = 0 To dgrdList2.RowCount - 1
            If Not dgrdList2.Rows(iCounter).Visible Then
                If IsNothing(aRowsToDelete) Then
                    ReDim aRowsToDelete(0)
                Else
                    ReDim Preserve aRowsToDelete(UBound(aRowsToDelete) + 1)
                End If
                aRowsToDelete(UBound(aRowsToDelete)) = datatable.Rows(iCounter)
            End If
        Next
        Return aRowsToDelete
    End Function

    Private Function GetReturnKey() As Integer
        Dim iCounter As Integer
        Dim iKey As Integer
        ' If several rows are selected, the one with the highest index wins. If none are selected,
        ' the result is the key of the current row (Mono's grid selects none as it binds).
        iKey = miKey
        For iCounter = 0 To dgrdList2.RowCount - 1
            If dgrdList2.Rows(iCounter).Selected Then
                Select Case DataSetDisplayed
                    Case DataSets.Customer
                        iKey = dgrdList2.Rows(iCounter).Cells("CustomerID").Value
                    Case DataSets.CustTractor
                        iKey = dgrdList2.Rows(iCounter).Cells("CustTractorID").Value
                    Case DataSets.Test
                        iKey = dgrdList2.Rows(iCounter).Cells("TestID").Value
                    Case DataSets.Tractor
                        iKey = dgrdList2.Rows(iCounter).Cells("TractorID").Value
                End Select
            End If
        Next
        Return iKey
    End Function


    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Resort datasets if modified
        ' Check each row in the dataset and then if it has been updated, save it 
        Dim iRow, iRow2 As Integer
        Dim tblDataTable As DataTable = Nothing

        ' In export mode only the selected test IDs are collected. Nothing is saved or deleted.
        If m_Export Then
            SetExportTestList()
            Exit Sub
        End If

        ' Obtain relevant datatable for the current dataset
        Select Case DataSetDisplayed
            Case DataSets.Customer
                tblDataTable = mdsCustList.br
            Case DataSets.CustTractor
                tblDataTable = mdsCustTractorList.bs
            Case DataSets.Test
                tblDataTable = mdsTestList.aTest
            Case DataSets.Tractor
                tblDataTable = mdsTractorList.bu
        End Select

        ' If in Maintanence Mode, do the deletes
        If muMode = OleDatabase.Mode.Maintanence Then

            ' Delete the deleted rows now
            If Not IsNothing(drDeletedRowIDs) Then
                ' collate the rows into a list to delete
                Dim aData(UBound(drDeletedRowIDs)) As DataRow
                ' A stored ID is matched to the table row bound to the grid row (a sorted grid's
                ' rows are in another order than the table's).
                For iRow = LBound(drDeletedRowIDs) To UBound(drDeletedRowIDs)
                    For iRow2 = 0 To dgrdList2.Rows.Count - 1
                        If CInt(dgrdList2.Rows(iRow2).Cells(mIDColumnName).Value) = drDeletedRowIDs(iRow) Then
                            aData(iRow) = DirectCast(dgrdList2.Rows(iRow2).DataBoundItem, DataRowView).Row
                        End If
                    Next
                Next
                If Not IsNothing(aData) Then
                    For iRow = LBound(aData) To UBound(aData)
                        ' DataRow.Delete only marks the row Deleted in this form's copy of the
                        ' dataset. Nothing in this form writes the delete to the database.
                        aData(iRow).Delete()
                    Next
                End If
            End If

        Else
            ' If not in Maintanence mode, do not delete, but change the linking
            ' or data itself if that has been altered.

            For iRow2 = 0 To tblDataTable.Rows.Count - 1
                ' Only rows in the Modified state are written back. Each one gets its own
                ' data-access object flagged as changed and existing. Added or deleted rows are
                ' not saved here.
                If tblDataTable.Rows(iRow2).RowState = DataRowState.Modified Then
                    Select Case DataSetDisplayed
                        Case DataSets.Test
                            ' Tests should not be saving at this point

                        Case DataSets.Customer
                            Dim sdCustDetails As clsInfoCustomer.CustomerDetails = _
                           clsInfoCustomer.PopulateCustomerDetails(mdsCustList.br.Rows(iRow2)("CustomerID"), mdsCustList.br.Rows(iRow2))
                            Dim tCust As New clsInfoCustomer(DBLocation, mdsCustList.br.Rows(iRow2)("CustomerID"))
                            tCust.Changed = True
                            tCust.RecordState = OleDatabase.RecordStatus.Existing
                            tCust.Save(sdCustDetails)

                        Case DataSets.CustTractor
                            ' Check which tractor has been selected 
                            Dim sdRegDetails As clsInfoTractor.CustomerTractorDetails = _
                                clsInfoTractor.PopulateTractorDetails(mdsCustTractorList.bs.Rows(iRow2)("CustTractorID"), mdsCustTractorList.bs.Rows(iRow2))
                            Dim tReg As New clsInfoTractor(DBLocation, mdsCustTractorList.bs.Rows(iRow2)("CustTractorID"))
                            tReg.Changed = True
                            tReg.RecordState = OleDatabase.RecordStatus.Existing
                            tReg.Save(sdRegDetails)

                        Case DataSets.Tractor
                            Dim sdTractorDetails As clsInfoTractorModel.TractorDetails = _
                                clsInfoTractorModel.PopulateTractorModelDetails(mdsTractorList.bu.Rows(iRow2)("TractorID"), mdsTractorList.bu.Rows(iRow2))
                            Dim tClass As New clsInfoTractorModel(DBLocation, mdsTractorList.bu.Rows(iRow2)("TractorID"))
                            tClass.Changed = True
                            tClass.RecordState = OleDatabase.RecordStatus.Existing
                            tClass.Save(sdTractorDetails)
                    End Select
                End If
            Next
        End If
        ' btnSelect has DialogResult OK, so the form closes after this handler and callers read
        ' KeyID.
        miKey = GetReturnKey()
    End Sub


#End Region

    Private Sub dgrdList2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgrdList2.CellContentClick

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSearch.Click

    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        ' Apply the filter on the text in the text box
        Dim sSearchText As String = DirectCast(sender, TextBox).Text
        doApplyFilter(sSearchText)
    End Sub

    Private Sub doApplyFilter(ByVal sSearchText As String)
        Dim iCount As Integer
        Dim iCount2 As Integer
        ' Clear the current cell - if you do not then an error is thrown when you enter a prohibited character
        ' into the search (which triggers some form of exception even though I have been unable to catch it). 
        dgrdList2.CurrentCell = Nothing
        LeaveCurrencyPosition()
        Dim iOrigRow As Integer = 0
        Dim iNewRow As Integer = 0
        Dim bFilterActive As Boolean = False

        ' Put the filter text to lower case 
        sSearchText = sSearchText.ToLowerInvariant

        ' Check every customer in turn and calculate weather it fits the filter or not but calling the search function
        For iCount = 0 To dgrdList2.Rows.Count - 1
            ' Note that the checking is put to case the filter text and the search text are both of the same case because
            ' the search is performed as a non case dependent search.
            Select Case DataSetDisplayed
                Case DataSets.Customer
                    ' Null names are treated as empty strings, so they match only an empty filter.
                    Dim bCustName As Boolean = (CStr(IIf(IsDBNull(dgrdList2.Rows(iCount).Cells("CustomerName").Value), "", dgrdList2.Rows(iCount).Cells("CustomerName").Value)).ToLowerInvariant.Contains(sSearchText))
                    Dim bContactName As Boolean = (CStr(IIf(IsDBNull(dgrdList2.Rows(iCount).Cells("ContactName").Value), "", dgrdList2.Rows(iCount).Cells("ContactName").Value)).ToLowerInvariant.Contains(sSearchText))
                    If bCustName OrElse bContactName Then
                        dgrdList2.Rows(iCount).Visible = True
                        iNewRow = iNewRow + 1
                    Else
                        dgrdList2.Rows(iCount).Visible = False
                    End If
                    bFilterActive = True
                Case DataSets.CustTractor
                    ' Enforce filter so only those recs that meet the search are allowed
                    Dim bRegNo As Boolean = (Not m_ManufacturerMode AndAlso CStr(dgrdList2.Rows(iCount).Cells("Registration").Value).ToLowerInvariant.Contains(sSearchText))
                    Dim bSerialNo As Boolean = (m_ManufacturerMode AndAlso (CStr(IIf(IsDBNull(dgrdList2.Rows(iCount).Cells("SerialNo").Value), "", dgrdList2.Rows(iCount).Cells("SerialNo").Value)).ToLowerInvariant.Contains(sSearchText)))
                    Dim bCustomerName As Boolean = CStr(IIf(IsDBNull(dgrdList2.Rows(iCount).Cells("CustomerName").Value), "", dgrdList2.Rows(iCount).Cells("CustomerName").Value)).ToLowerInvariant.Contains(sSearchText)
                    Dim bMake As Boolean = CStr(IIf(IsDBNull(dgrdList2.Rows(iCount).Cells("Make").Value), "", dgrdList2.Rows(iCount).Cells("Make").Value)).ToLowerInvariant.Contains(sSearchText)
                    Dim bModel As Boolean = CStr(IIf(IsDBNull(dgrdList2.Rows(iCount).Cells("Model").Value), "", dgrdList2.Rows(iCount).Cells("Model").Value)).ToLowerInvariant.Contains(sSearchText)
                    If bRegNo OrElse bSerialNo OrElse bCustomerName OrElse bMake OrElse bModel Then
                        dgrdList2.Rows(iCount).Visible = True
                        iNewRow = iNewRow + 1
                    Else
                        dgrdList2.Rows(iCount).Visible = False
                    End If
                    bFilterActive = True
                Case DataSets.Tractor
                    ' Enforce filter so only those recs that meet the search are allowed
                    Dim bMake As Boolean = CStr(IIf(IsDBNull(dgrdList2.Rows(iCount).Cells("Make").Value), "", dgrdList2.Rows(iCount).Cells("Make").Value)).ToLowerInvariant.Contains(sSearchText)
                    Dim bModel As Boolean = CStr(IIf(IsDBNull(dgrdList2.Rows(iCount).Cells("Model").Value), "", dgrdList2.Rows(iCount).Cells("Model").Value)).ToLowerInvariant.Contains(sSearchText)
                    If bMake OrElse bModel Then
                        dgrdList2.Rows(iCount).Visible = True
                        iNewRow = iNewRow + 1
                    Else
                        dgrdList2.Rows(iCount).Visible = False
                    End If
                    bFilterActive = True
                ' Tests are never filtered. bFilterActive stays False, and the counts are left as
                ' they were unless rows are marked deleted (hidden again after a sort).
                Case Else
            End Select

        Next
        ' Example: 10 rows with 6 matching the filter, 2 of those 6 marked deleted, gives RowCount
        ' 4 and TotalRows 8. Each pass over a deleted ID resets both counters, and rows hidden by
        ' earlier passes are no longer Visible, so the last pass leaves iNewRow as the visible
        ' rows that are not marked deleted.
        If bFilterActive OrElse drDeletedRowIDs IsNot Nothing Then
            'Total count = count of those visible and those NOT visible (ie deleted)
            If Not drDeletedRowIDs Is Nothing Then
                For iCount = LBound(drDeletedRowIDs) To UBound(drDeletedRowIDs)
                    iOrigRow = 0
                    iNewRow = 0
                    For iCount2 = 0 To dgrdList2.Rows.Count - 1
                        If drDeletedRowIDs(iCount) = CInt(dgrdList2.Rows(iCount2).Cells(mIDColumnName).Value) Then
                            dgrdList2.Rows(iCount2).Visible = False
                        Else
                            iOrigRow = iOrigRow + 1
                            iNewRow = iNewRow + CInt(IIf(dgrdList2.Rows(iCount2).Visible, 1, 0))
                        End If
                    Next
                Next
                ' The total excludes rows marked for deletion, whether or not they match the
                ' filter.
                TotalRows = dgrdList2.Rows.Count - (UBound(drDeletedRowIDs) + 1)
            End If
            RowCount = iNewRow
        End If
    End Sub

    ''' <summary>
    ''' Sorting a bound grid rebuilds its rows as visible. The text filter and the hidden deleted
    ''' rows must therefore be applied again.
    ''' </summary>
    Private Sub dgrdList2_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgrdList2.Sorted
        ' If there is text in the search text box then only apply a filter.
        doApplyFilter(txtSearch.Text)
    End Sub

    Private Sub dgrdList2_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgrdList2.ColumnHeaderMouseClick
        doApplyFilter(txtSearch.Text)
    End Sub

    Private Sub dgrdList2_RowHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgrdList2.RowHeaderMouseClick
        ' Edit if the datagrid is editable.
        Dim iKeyID As Integer = -1
        Dim iNewKeyID As Integer
        Dim bChanged As Boolean = False
        ' A row header click opens the edit dialog for the current row, but only when the list is
        ' editable.
        If m_Editable Then
            PositionChanged(mbmGridList, Nothing)
            iKeyID = KeyID
            Try
                NewEditDialogue(iKeyID, iNewKeyID, bChanged)
            Catch objException As Exception

                ApplicationErrorDisplay(objException, MsgBoxStyle.Exclamation, objException.Message, _
                    mresStrings.GetString("tError"), False)
            End Try
        End If
    End Sub

    Private Sub dgrdList2_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgrdList2.CellDoubleClick
        ' In select-only mode a double click returns the key of the selected row and closes with
        ' OK, without running btnSelect_Click.
        If (Not m_Editable) And (muMode <> OleDatabase.Mode.Maintanence) Then
            miKey = GetReturnKey()
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub


End Class

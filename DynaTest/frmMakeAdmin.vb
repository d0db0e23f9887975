Imports System.Resources
Public Class frmMakeAdmin

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' bManufacturerMode reaches clsInfoMake as 1 when True and 0 otherwise.
    ''' </summary>
    Public Sub New(ByVal sDBLocation As String, ByVal bManufacturerMode As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ScreenSetup(sDBLocation, bManufacturerMode)
    End Sub

#End Region

    Private mresStrings As New ResourceManager("DynaTest.Dyno", GetType(frmMakeAdmin).Module.Assembly)

    Private mclsMake As clsInfoMake
    Private mdsManufacturer As xManufacturer

    Private Sub ScreenSetup(ByVal sDBLocation As String, ByVal bManufacturerMode As Boolean)
        '*********************************************************************
        'Desc: Setup form for display of data
        '
        'Parms: sDBLocation
        '
        'Return:
        '
        'Called by: New
        '
        'Calls To: GridStyle
        '          AddColumns
        '
        'Written: 21.01.99
        'Revisions: 19/06/06 Multi-Language Code added

        Dim objgraphics As Graphics
        Dim clmMain As clsGrid.ColumnInfo

        'Create graphics object
        objgraphics = Me.CreateGraphics

        Try
            'Multi-Language
            Me.Text = mresStrings.GetString("iTractorMakes")
            btnCancelAll.Text = mresStrings.GetString("iCancel")
            btnUpdate.Text = mresStrings.GetString("iOK")
            'Create make detail object
            mclsMake = New clsInfoMake(sDBLocation, IIf(bManufacturerMode = True, 1, 0))

            'create manufacturer dataset
            mdsManufacturer = New xManufacturer

            'Get make detail info from database
            mclsMake.Retrieve()

            'Merge make detail info into make dataset 
            mdsManufacturer.Merge(mclsMake.dsMakeDetail)

            'Setup grid
            clmMain.iWidth = (dgrdManufacturer.Width - dgrdManufacturer.RowHeaderWidth) - 21
            clmMain.sName = "Make"
            ' The column width is the grid width less the row header and 21. With the default
            ' header width of 35 this is 288 - 35 - 21 = 232.
            clsGrid.AddColumns(clmMain, dgrdManufacturer.Font, dgrdStyle, objgraphics, False)
            ' The table name must match dgrdStyle.MappingName and the DataMember passed to
            ' SetDataBinding, or the style is not applied.
            clsGrid.GridStyle(dgrdStyle, "xManufacturer")

            'bind grid to dataset make records
            dgrdManufacturer.SetDataBinding(mdsManufacturer, "xManufacturer")
            ' With constraints off, grid edits that break keys or leave required fields empty are
            ' not rejected while editing. They reach UpdateDataSet as they stand.
            mdsManufacturer.EnforceConstraints = False
        Catch Exp As Exception

            'Display error message
            ApplicationErrorDisplay(Exp, MsgBoxStyle.Exclamation, mresStrings.GetString("eScreenLoad"), mresStrings.GetString("tError"), False)

        Finally
            'release grapics object
            objgraphics.Dispose()
        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        '*********************************************************************
        'Desc: update the make details info
        '
        'Parms: sender - button
        '       e - event arguments
        '
        'Return:
        '
        'Called By: Windows
        '
        'Calls To: mclsMake.UpdateDataSet
        '
        'Written: 22.01.99
        'Revisions: 19/06/06 Multi-Language Code added

        Try
            ' The button's DialogResult is OK, so the dialog closes after this handler unless
            ' the update fails and the error is shown.
            mclsMake.UpdateDataSet(mdsManufacturer)
        Catch Exp As Exception
            'Display error message
            ApplicationErrorDisplay(Exp, MsgBoxStyle.Exclamation, mresStrings.GetString("eDbUpdateFail"), mresStrings.GetString("tError"), False)
            'Keep the dialog open so the failed update is not reported as OK
            Me.DialogResult = DialogResult.None
        End Try
    End Sub

    ''' <summary>
    ''' Mono's DataGrid edits the cell it is entered on without adding the new row a click there
    ''' adds, so the first make typed into an empty list was lost; setting the cell adds it.
    ''' </summary>
    Private Sub dgrdManufacturer_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgrdManufacturer.Enter
        dgrdManufacturer.CurrentCell = dgrdManufacturer.CurrentCell
    End Sub

End Class

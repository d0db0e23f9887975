Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data: the tTestData table, the points of a test not yet saved (clsInfoTest.Import).
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true)>  _
Partial Public Class TempTestDataEntity
    Inherits Global.System.Data.DataSet
    
    Private tabletTestData As tTestDataDataTable
    
    Public Sub New()
        MyBase.New
        Me.DataSetName = "TempTestDataEntity"
        Me.tabletTestData = New tTestDataDataTable()
        MyBase.Tables.Add(Me.tabletTestData)
    End Sub
    
    Public ReadOnly Property tTestData() As tTestDataDataTable
        Get
            Return Me.tabletTestData
        End Get
    End Property
    
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As TempTestDataEntity = CType(MyBase.Clone,TempTestDataEntity)
        cln.tabletTestData = CType(cln.Tables("tTestData"),tTestDataDataTable)
        Return cln
    End Function
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class tTestDataDataTable
        Inherits Global.System.Data.TypedTableBase(Of tTestDataRow)
        
        Public Sub New()
            MyBase.New
            Me.TableName = "tTestData"
            Me.Columns.Add("TickCount", GetType(Integer))
            Me.Columns.Add("Speed", GetType(Integer))
            Me.Columns.Add("Power", GetType(Integer))
            Me.Columns.Add("FieldExcitation", GetType(Integer))
        End Sub
        
        Public Overloads Function AddtTestDataRow(ByVal TickCount As Integer, ByVal Speed As Integer, ByVal Power As Integer, ByVal FieldExcitation As Integer) As tTestDataRow
            Dim rowtTestDataRow As tTestDataRow = CType(Me.NewRow,tTestDataRow)
            rowtTestDataRow.ItemArray = New Object() {TickCount, Speed, Power, FieldExcitation}
            Me.Rows.Add(rowtTestDataRow)
            Return rowtTestDataRow
        End Function
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tTestDataDataTable()
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tTestDataRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tTestDataRow)
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class tTestDataRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class

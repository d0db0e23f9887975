Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data: the xManufacturer table, makes (clsInfoMake, frmMakeAdmin).
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true)>  _
Partial Public Class xManufacturer
    Inherits Global.System.Data.DataSet
    
    Private tablexManufacturer As xManufacturerDataTable
    
    Public Sub New()
        MyBase.New
        Me.DataSetName = "xManufacturer"
        Me.tablexManufacturer = New xManufacturerDataTable()
        MyBase.Tables.Add(Me.tablexManufacturer)
    End Sub
    
    Public ReadOnly Property xManufacturer() As xManufacturerDataTable
        Get
            Return Me.tablexManufacturer
        End Get
    End Property
    
    Public ReadOnly Property bv() As xManufacturerDataTable
        Get
            Return Me.tablexManufacturer
        End Get
    End Property
    
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As xManufacturer = CType(MyBase.Clone,xManufacturer)
        cln.tablexManufacturer = CType(cln.Tables("xManufacturer"),xManufacturerDataTable)
        Return cln
    End Function
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class xManufacturerDataTable
        Inherits Global.System.Data.TypedTableBase(Of xManufacturerRow)
        
        Public Sub New()
            MyBase.New
            Me.TableName = "xManufacturer"
            Me.Columns.Add("Make", GetType(String))
            Me.Columns.Add("EngineManufacturer", GetType(Byte))
        End Sub
        
        Public Function NewxManufacturerRow() As xManufacturerRow
            Return CType(Me.NewRow,xManufacturerRow)
        End Function
        
        Public Overloads Sub AddxManufacturerRow(ByVal row As xManufacturerRow)
            Me.Rows.Add(row)
        End Sub
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New xManufacturerDataTable()
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New xManufacturerRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(xManufacturerRow)
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class xManufacturerRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
        
        Public Property Make() As String
            Get
                Return CType(Me("Make"),String)
            End Get
            Set
                Me("Make") = value
            End Set
        End Property
    End Class
End Class

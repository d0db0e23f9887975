Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data: the aCustomer table, customers (clsInfoCustomer, frmList2).
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true)>  _
Partial Public Class aCustomer
    Inherits Global.System.Data.DataSet
    
    Private tableaCustomer As aCustomerDataTable
    
    Public Sub New()
        MyBase.New
        Me.DataSetName = "aCustomer"
        Me.tableaCustomer = New aCustomerDataTable()
        MyBase.Tables.Add(Me.tableaCustomer)
    End Sub
    
    Public ReadOnly Property br() As aCustomerDataTable
        Get
            Return Me.tableaCustomer
        End Get
    End Property
    
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As aCustomer = CType(MyBase.Clone,aCustomer)
        cln.tableaCustomer = CType(cln.Tables("aCustomer"),aCustomerDataTable)
        Return cln
    End Function
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class aCustomerDataTable
        Inherits Global.System.Data.TypedTableBase(Of aCustomerRow)
        
        Public Sub New()
            MyBase.New
            Me.TableName = "aCustomer"
            Me.Columns.Add("CustomerID", GetType(Integer))
            Me.Columns.Add("Address", GetType(String))
            Me.Columns.Add("ContactEmail", GetType(String))
            Me.Columns.Add("ContactFaxNo", GetType(String))
            Me.Columns.Add("ContactMobNo", GetType(String))
            Me.Columns.Add("ContactName", GetType(String))
            Me.Columns.Add("ContactTelNo", GetType(String))
            Me.Columns.Add("CustomerName", GetType(String))
            Me.Columns.Add("PostCode", GetType(String))
        End Sub
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New aCustomerDataTable()
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New aCustomerRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(aCustomerRow)
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class aCustomerRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class

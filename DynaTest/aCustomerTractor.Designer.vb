Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data: the aCustomerTractor table, customers' tractors with their customer's name and model (clsInfoTractor, frmList2).
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true)>  _
Partial Public Class aCustomerTractor
    Inherits Global.System.Data.DataSet
    
    Private tableaCustomerTractor As aCustomerTractorDataTable
    
    Public Sub New()
        MyBase.New
        Me.DataSetName = "aCustomerTractor"
        Me.tableaCustomerTractor = New aCustomerTractorDataTable()
        MyBase.Tables.Add(Me.tableaCustomerTractor)
    End Sub
    
    Public ReadOnly Property bs() As aCustomerTractorDataTable
        Get
            Return Me.tableaCustomerTractor
        End Get
    End Property
    
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As aCustomerTractor = CType(MyBase.Clone,aCustomerTractor)
        cln.tableaCustomerTractor = CType(cln.Tables("aCustomerTractor"),aCustomerTractorDataTable)
        Return cln
    End Function
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class aCustomerTractorDataTable
        Inherits Global.System.Data.TypedTableBase(Of aCustomerTractorRow)
        
        Public Sub New()
            MyBase.New
            Me.TableName = "aCustomerTractor"
            Me.Columns.Add("CustomerName", GetType(String))
            Me.Columns.Add("CustTractorID", GetType(Integer))
            Me.Columns.Add("CustomerID", GetType(Integer))
            Me.Columns.Add("Registration", GetType(String))
            Me.Columns.Add("SerialNo", GetType(String))
            Me.Columns.Add("TractorID", GetType(Integer))
            Me.Columns.Add("Make", GetType(String))
            Me.Columns.Add("Model", GetType(String))
            Me.Columns.Add("TractorYear", GetType(Integer))
        End Sub
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New aCustomerTractorDataTable()
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New aCustomerTractorRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(aCustomerTractorRow)
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class aCustomerTractorRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class

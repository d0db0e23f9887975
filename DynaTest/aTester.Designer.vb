Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data: the aTester table, the tester's details (clsInfoTester).
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true)>  _
Partial Public Class aTester
    Inherits Global.System.Data.DataSet
    
    Private tableaTester As aTesterDataTable
    
    Public Sub New()
        MyBase.New
        Me.DataSetName = "aTester"
        Me.tableaTester = New aTesterDataTable()
        MyBase.Tables.Add(Me.tableaTester)
    End Sub
    
    Public ReadOnly Property bt() As aTesterDataTable
        Get
            Return Me.tableaTester
        End Get
    End Property
    
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As aTester = CType(MyBase.Clone,aTester)
        cln.tableaTester = CType(cln.Tables("aTester"),aTesterDataTable)
        Return cln
    End Function
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class aTesterDataTable
        Inherits Global.System.Data.TypedTableBase(Of aTesterRow)
        
        Public Sub New()
            MyBase.New
            Me.TableName = "aTester"
            Me.Columns.Add("Details", GetType(String))
            Me.Columns.Add("TestedBy", GetType(String))
        End Sub
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New aTesterDataTable()
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New aTesterRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(aTesterRow)
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class aTesterRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
End Class

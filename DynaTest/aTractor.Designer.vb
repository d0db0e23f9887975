Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data: the aTractor table, tractor models (clsInfoTractorModel, frmList2).
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true)>  _
Partial Public Class aTractor
    Inherits Global.System.Data.DataSet
    
    Private tableaTractor As aTractorDataTable
    
    Public Sub New()
        MyBase.New
        Me.DataSetName = "aTractor"
        Me.tableaTractor = New aTractorDataTable()
        MyBase.Tables.Add(Me.tableaTractor)
    End Sub
    
    Public ReadOnly Property bu() As aTractorDataTable
        Get
            Return Me.tableaTractor
        End Get
    End Property
    
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As aTractor = CType(MyBase.Clone,aTractor)
        cln.tableaTractor = CType(cln.Tables("aTractor"),aTractorDataTable)
        Return cln
    End Function
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class aTractorDataTable
        Inherits Global.System.Data.TypedTableBase(Of aTractorRow)
        
        Public Sub New()
            MyBase.New
            Me.TableName = "aTractor"
            Me.Columns.Add("TractorID", GetType(Integer))
            Me.Columns.Add("EngineRatedSpeed", GetType(Integer))
            Me.Columns.Add("LastUpdated", GetType(Date))
            Me.Columns.Add("Make", GetType(String))
            Me.Columns.Add("Model", GetType(String))
            Me.Columns.Add("PTORatedSpeed", GetType(Integer))
            Me.Columns.Add("EngineType", GetType(String))
            Me.Columns.Add("Notes", GetType(String))
            Me.Columns.Add("CubicCapacity", GetType(Integer))
            Me.Columns.Add("EngineCylinders", GetType(Integer))
        End Sub
        
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New aTractorDataTable()
        End Function
        
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New aTractorRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(aTractorRow)
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class aTractorRow
        Inherits Global.System.Data.DataRow
        
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
        
        Public Property TractorID() As Integer
            Get
                Return CType(Me("TractorID"),Integer)
            End Get
            Set
                Me("TractorID") = value
            End Set
        End Property
    End Class
End Class

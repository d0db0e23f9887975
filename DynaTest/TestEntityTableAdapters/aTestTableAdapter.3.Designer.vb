Option Strict Off
Option Explicit On

Namespace TestEntityTableAdapters
    
    '''<summary>
    '''Represents the connection and commands used to save aTest rows of TestEntity. Insert and
    '''Update set the command parameters by index: the columns below in order, then for Update
    '''Original_TestID and, per column, an IsNull flag and the original value.
    '''</summary>
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true),  _
     Global.System.ComponentModel.DataObjectAttribute(true),  _
     Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
    Partial Public Class aTestTableAdapter
        
        Private WithEvents _adapter As Global.System.Data.OleDb.OleDbDataAdapter
        
        Private _connection As Global.System.Data.OleDb.OleDbConnection
        
        Private Shared ReadOnly _columns() As String = New String() {"TestedBy", "Comments", "Temperature", "Altitude", "BarometricPressure", "RelativeHumidity", "HighIdlekW", "HighIdleRPM", "PTOSpeedkW", "PTOSpeedRPM", "RatedPowerkW", "RatedPowerRPM", "RatedTorqueNm", "RatedTorqueRPM", "MaxPowerkW", "MaxPowerRPM", "MaxTorqueNm", "MaxTorqueRPM", "TorqueReserve", "DynoSerialNo", "DynoSoftwareVer", "DynoHoursRun", "TractorHoursRun", "WinSoftwareVer", "StartDate", "Duration", "TestMode", "PTOSpeed", "GearBoxMode", "CustomerID", "CustomerName", "ContactName", "Address", "PostCode", "ContactTelNo", "ContactMobNo", "ContactFaxNo", "ContactEmail", "CustTractorID", "Registration", "SerialNo", "TractorYear", "TractorID", "Make", "Model", "EngineRatedSpeed", "PTORatedSpeed", "EngineType", "EngineCylinders", "CubicCapacity", "Notes", "LastUpdated", "FuelType", "FuelTemperature", "FuelFlow", "FuelDensity"}
        
        Friend ReadOnly Property Adapter() As Global.System.Data.OleDb.OleDbDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property
        
        Friend Property Connection() As Global.System.Data.OleDb.OleDbConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                Me.Adapter.InsertCommand.Connection = value
                Me.Adapter.UpdateCommand.Connection = value
            End Set
        End Property
        
        Private Sub InitAdapter()
            Dim table As TestEntity.aTestDataTable = New TestEntity().aTest
            Dim setList As New Global.System.Collections.Generic.List(Of String)
            Dim whereList As New Global.System.Collections.Generic.List(Of String)
            Me._adapter = New Global.System.Data.OleDb.OleDbDataAdapter()
            Me._adapter.InsertCommand = New Global.System.Data.OleDb.OleDbCommand()
            Me._adapter.InsertCommand.Connection = Me.Connection
            Me._adapter.UpdateCommand = New Global.System.Data.OleDb.OleDbCommand()
            Me._adapter.UpdateCommand.Connection = Me.Connection
            For Each column As String In _columns
                Me._adapter.InsertCommand.Parameters.Add(New Global.System.Data.OleDb.OleDbParameter(column, OleDbTypeOf(table.Columns(column).DataType), 0, column))
                Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.OleDb.OleDbParameter(column, OleDbTypeOf(table.Columns(column).DataType), 0, column))
                setList.Add(column & " = ?")
                whereList.Add(" AND ((? = 1 AND " & column & " IS NULL) OR (" & column & " = ?))")
            Next
            Me._adapter.InsertCommand.CommandText = "INSERT INTO aTest (" & String.Join(", ", _columns) & ") VALUES (" & String.Join(", ", Global.System.Linq.Enumerable.Repeat("?", _columns.Length)) & ")"
            Me._adapter.UpdateCommand.CommandText = "UPDATE aTest SET " & String.Join(", ", setList) & " WHERE ((TestID = ?)" & String.Concat(whereList) & ")"
            Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.OleDb.OleDbParameter("Original_TestID", Global.System.Data.OleDb.OleDbType.[Integer], 0, "TestID"))
            For Each column As String In _columns
                Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.OleDb.OleDbParameter("IsNull_" & column, Global.System.Data.OleDb.OleDbType.[Integer], 0, column))
                Me._adapter.UpdateCommand.Parameters.Add(New Global.System.Data.OleDb.OleDbParameter("Original_" & column, OleDbTypeOf(table.Columns(column).DataType), 0, column))
            Next
        End Sub
        
        Private Shared Function OleDbTypeOf(ByVal dataType As Global.System.Type) As Global.System.Data.OleDb.OleDbType
            If (dataType Is GetType(Integer)) Then
                Return Global.System.Data.OleDb.OleDbType.[Integer]
            ElseIf (dataType Is GetType(Double)) Then
                Return Global.System.Data.OleDb.OleDbType.[Double]
            ElseIf (dataType Is GetType(Date)) Then
                Return Global.System.Data.OleDb.OleDbType.[Date]
            End If
            Return Global.System.Data.OleDb.OleDbType.VarWChar
        End Function
        
        Private Sub InitConnection()
            Me._connection = New Global.System.Data.OleDb.OleDbConnection()
            Me._connection.ConnectionString = Global.DynaTest.My.MySettings.Default.SigmaDynaTestBlankConnectionString
        End Sub
    End Class
End Namespace

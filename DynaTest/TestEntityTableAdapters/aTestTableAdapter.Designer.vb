Option Strict Off
Option Explicit On

Namespace TestEntityTableAdapters
    
    Partial Public Class aTestTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Insert, true)>  _
        Public Overloads Overridable Function Insert( _
                    ByVal TestedBy As String,  _
                    ByVal Comments As String,  _
                    ByVal Temperature As Global.System.Nullable(Of Double),  _
                    ByVal Altitude As Global.System.Nullable(Of Integer),  _
                    ByVal BarometricPressure As Global.System.Nullable(Of Integer),  _
                    ByVal RelativeHumidity As Global.System.Nullable(Of Double),  _
                    ByVal HighIdlekW As Global.System.Nullable(Of Double),  _
                    ByVal HighIdleRPM As Global.System.Nullable(Of Double),  _
                    ByVal PTOSpeedkW As Global.System.Nullable(Of Double),  _
                    ByVal PTOSpeedRPM As Global.System.Nullable(Of Double),  _
                    ByVal RatedPowerkW As Global.System.Nullable(Of Double),  _
                    ByVal RatedPowerRPM As Global.System.Nullable(Of Double),  _
                    ByVal RatedTorqueNm As Global.System.Nullable(Of Double),  _
                    ByVal RatedTorqueRPM As Global.System.Nullable(Of Double),  _
                    ByVal MaxPowerkW As Global.System.Nullable(Of Double),  _
                    ByVal MaxPowerRPM As Global.System.Nullable(Of Double),  _
                    ByVal MaxTorqueNm As Global.System.Nullable(Of Double),  _
                    ByVal MaxTorqueRPM As Global.System.Nullable(Of Double),  _
                    ByVal TorqueReserve As Global.System.Nullable(Of Double),  _
                    ByVal DynoSerialNo As String,  _
                    ByVal DynoSoftwareVer As String,  _
                    ByVal DynoHoursRun As Global.System.Nullable(Of Integer),  _
                    ByVal TractorHoursRun As Global.System.Nullable(Of Integer),  _
                    ByVal WinSoftwareVer As String,  _
                    ByVal StartDate As Global.System.Nullable(Of Date),  _
                    ByVal Duration As Global.System.Nullable(Of Integer),  _
                    ByVal TestMode As String, _
                    ByVal PTOSpeed As Global.System.Nullable(Of Integer),  _
                    ByVal GearBoxMode As String,  _
                    ByVal CustomerID As Global.System.Nullable(Of Integer),  _
                    ByVal CustomerName As String,  _
                    ByVal ContactName As String,  _
                    ByVal Address As String,  _
                    ByVal PostCode As String,  _
                    ByVal ContactTelNo As String,  _
                    ByVal ContactMobNo As String,  _
                    ByVal ContactFaxNo As String,  _
                    ByVal ContactEmail As String,  _
                    ByVal CustTractorID As Global.System.Nullable(Of Integer),  _
                    ByVal Registration As String,  _
                    ByVal SerialNo As String,  _
                    ByVal TractorYear As Global.System.Nullable(Of Integer),  _
                    ByVal TractorID As Global.System.Nullable(Of Integer),  _
                    ByVal Make As String,  _
                    ByVal Model As String,  _
                    ByVal EngineRatedSpeed As Global.System.Nullable(Of Integer),  _
                    ByVal PTORatedSpeed As Global.System.Nullable(Of Integer),  _
                    ByVal EngineType As String,  _
                    ByVal EngineCylinders As Global.System.Nullable(Of Integer),  _
                    ByVal CubicCapacity As Global.System.Nullable(Of Integer),  _
                    ByVal Notes As String,  _
                    ByVal LastUpdated As Global.System.Nullable(Of Date), _
                    ByVal FuelType As String, _
                    ByVal FuelTemperature As Global.System.Nullable(Of Double), _
                    ByVal FuelFlow As Global.System.Nullable(Of Double), _
                    ByVal FuelDensity As Global.System.Nullable(Of Double)) _
                As Integer
            If (TestedBy Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(0).Value = CType(TestedBy,String)
            End If
            If (Comments Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(1).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(1).Value = CType(Comments,String)
            End If
            If (Temperature.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(2).Value = CType(Temperature.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(2).Value = Global.System.DBNull.Value
            End If
            If (Altitude.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(3).Value = CType(Altitude.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(3).Value = Global.System.DBNull.Value
            End If
            If (BarometricPressure.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(4).Value = CType(BarometricPressure.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(4).Value = Global.System.DBNull.Value
            End If
            If (RelativeHumidity.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(5).Value = CType(RelativeHumidity.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(5).Value = Global.System.DBNull.Value
            End If
            If (HighIdlekW.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(6).Value = CType(HighIdlekW.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(6).Value = Global.System.DBNull.Value
            End If
            If (HighIdleRPM.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(7).Value = CType(HighIdleRPM.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(7).Value = Global.System.DBNull.Value
            End If
            If (PTOSpeedkW.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(8).Value = CType(PTOSpeedkW.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(8).Value = Global.System.DBNull.Value
            End If
            If (PTOSpeedRPM.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(9).Value = CType(PTOSpeedRPM.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(9).Value = Global.System.DBNull.Value
            End If
            If (RatedPowerkW.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(10).Value = CType(RatedPowerkW.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(10).Value = Global.System.DBNull.Value
            End If
            If (RatedPowerRPM.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(11).Value = CType(RatedPowerRPM.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(11).Value = Global.System.DBNull.Value
            End If
            If (RatedTorqueNm.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(12).Value = CType(RatedTorqueNm.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(12).Value = Global.System.DBNull.Value
            End If
            If (RatedTorqueRPM.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(13).Value = CType(RatedTorqueRPM.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(13).Value = Global.System.DBNull.Value
            End If
            If (MaxPowerkW.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(14).Value = CType(MaxPowerkW.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(14).Value = Global.System.DBNull.Value
            End If
            If (MaxPowerRPM.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(15).Value = CType(MaxPowerRPM.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(15).Value = Global.System.DBNull.Value
            End If
            If (MaxTorqueNm.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(16).Value = CType(MaxTorqueNm.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(16).Value = Global.System.DBNull.Value
            End If
            If (MaxTorqueRPM.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(17).Value = CType(MaxTorqueRPM.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(17).Value = Global.System.DBNull.Value
            End If
            If (TorqueReserve.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(18).Value = CType(TorqueReserve.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(18).Value = Global.System.DBNull.Value
            End If
            If (DynoSerialNo Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(19).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(19).Value = CType(DynoSerialNo,String)
            End If
            If (DynoSoftwareVer Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(20).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(20).Value = CType(DynoSoftwareVer,String)
            End If
            If (DynoHoursRun.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(21).Value = CType(DynoHoursRun.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(21).Value = Global.System.DBNull.Value
            End If
            If (TractorHoursRun.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(22).Value = CType(TractorHoursRun.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(22).Value = Global.System.DBNull.Value
            End If
            If (WinSoftwareVer Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(23).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(23).Value = CType(WinSoftwareVer,String)
            End If
            If (StartDate.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(24).Value = CType(StartDate.Value,Date)
            Else
                Me.Adapter.InsertCommand.Parameters(24).Value = Global.System.DBNull.Value
            End If
            If (Duration.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(25).Value = CType(Duration.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(25).Value = Global.System.DBNull.Value
            End If
            If (TestMode Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(26).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(26).Value = CType(TestMode,String)
            End If
            If (PTOSpeed.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(27).Value = CType(PTOSpeed.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(27).Value = Global.System.DBNull.Value
            End If
            If (GearBoxMode Is Nothing) Then
                Throw New Global.System.ArgumentNullException("GearBoxMode")
            Else
                Me.Adapter.InsertCommand.Parameters(28).Value = CType(GearBoxMode,String)
            End If
            If (CustomerID.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(29).Value = CType(CustomerID.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(29).Value = Global.System.DBNull.Value
            End If
            If (CustomerName Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(30).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(30).Value = CType(CustomerName,String)
            End If
            If (ContactName Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(31).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(31).Value = CType(ContactName,String)
            End If
            If (Address Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(32).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(32).Value = CType(Address,String)
            End If
            If (PostCode Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(33).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(33).Value = CType(PostCode,String)
            End If
            If (ContactTelNo Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(34).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(34).Value = CType(ContactTelNo,String)
            End If
            If (ContactMobNo Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(35).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(35).Value = CType(ContactMobNo,String)
            End If
            If (ContactFaxNo Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(36).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(36).Value = CType(ContactFaxNo,String)
            End If
            If (ContactEmail Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(37).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(37).Value = CType(ContactEmail,String)
            End If
            If (CustTractorID.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(38).Value = CType(CustTractorID.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(38).Value = Global.System.DBNull.Value
            End If
            If (Registration Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(39).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(39).Value = CType(Registration,String)
            End If
            If (SerialNo Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(40).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(40).Value = CType(SerialNo,String)
            End If
            If (TractorYear.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(41).Value = CType(TractorYear.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(41).Value = Global.System.DBNull.Value
            End If
            If (TractorID.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(42).Value = CType(TractorID.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(42).Value = Global.System.DBNull.Value
            End If
            If (Make Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(43).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(43).Value = CType(Make,String)
            End If
            If (Model Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(44).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(44).Value = CType(Model,String)
            End If
            If (EngineRatedSpeed.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(45).Value = CType(EngineRatedSpeed.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(45).Value = Global.System.DBNull.Value
            End If
            If (PTORatedSpeed.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(46).Value = CType(PTORatedSpeed.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(46).Value = Global.System.DBNull.Value
            End If
            If (EngineType Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(47).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(47).Value = CType(EngineType,String)
            End If
            If (EngineCylinders.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(48).Value = CType(EngineCylinders.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(48).Value = Global.System.DBNull.Value
            End If
            If (CubicCapacity.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(49).Value = CType(CubicCapacity.Value,Integer)
            Else
                Me.Adapter.InsertCommand.Parameters(49).Value = Global.System.DBNull.Value
            End If
            If (Notes Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(50).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(50).Value = CType(Notes,String)
            End If
            If (LastUpdated.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(51).Value = CType(LastUpdated.Value,Date)
            Else
                Me.Adapter.InsertCommand.Parameters(51).Value = Global.System.DBNull.Value
            End If
            If (FuelType Is Nothing) Then
                Me.Adapter.InsertCommand.Parameters(52).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.InsertCommand.Parameters(52).Value = CType(FuelType,String)
            End If
            If (FuelTemperature.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(53).Value = CType(FuelTemperature.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(53).Value = Global.System.DBNull.Value
            End If
            If (FuelFlow.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(54).Value = CType(FuelFlow.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(54).Value = Global.System.DBNull.Value
            End If
            If (FuelDensity.HasValue = true) Then
                Me.Adapter.InsertCommand.Parameters(55).Value = CType(FuelDensity.Value,Double)
            Else
                Me.Adapter.InsertCommand.Parameters(55).Value = Global.System.DBNull.Value
            End If
            Dim previousConnectionState As Global.System.Data.ConnectionState = Me.Adapter.InsertCommand.Connection.State
            If ((Me.Adapter.InsertCommand.Connection.State And Global.System.Data.ConnectionState.Open)  _
                        <> Global.System.Data.ConnectionState.Open) Then
                Me.Adapter.InsertCommand.Connection.Open
            End If
            Try 
                Dim returnValue As Integer = Me.Adapter.InsertCommand.ExecuteNonQuery
                Return returnValue
            Finally
                If (previousConnectionState = Global.System.Data.ConnectionState.Closed) Then
                    Me.Adapter.InsertCommand.Connection.Close
                End If
            End Try
        End Function
        
    End Class
    
End Namespace

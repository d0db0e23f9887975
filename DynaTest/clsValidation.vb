''' <summary>
''' Checks text typed into form controls. IsNotZeroLength tests for any text at all. IsInRange
''' parses the text as an integer and picks its limits by the control's Name. It passes the chosen
''' limits back through ByRef, so callers can show the allowed range.
''' </summary>
Public Class clsValidation

    ''' <summary>
    ''' These constants must equal the Name of the form controls, because IsInRange matches
    ''' sender.Name against them.
    ''' </summary>
    Public Const EngineRatedSpeed As String = "txtEngineRatedSpeed"
    Public Const PTORatedSpeed As String = "txtPTORatedSpeed"
    Public Const Altitude As String = "txtAltitude"
    Public Const BarometricPressure As String = "txtBarometricPressure"
    Public Const RelativeHumidity As String = "txtRelativeHumidity"
    Public Const Temperature As String = "txtTemperature"
    Public Const TractorYear As String = "txtTractorYear"
    Public Const EngineCylinders As String = "txtEngineCylinders"
    Public Const CubicCapacity As String = "txtCubicCapacity"
    Public Const FuelTemperature As String = "txtFuelTemperature"

    Public Shared Function IsNotZeroLength(sender As Control) As Boolean

        Return sender.Text.Length > 0

    End Function

    ''' <summary>
    ''' When the parsed value is null, the range test is skipped and True is returned, so blank
    ''' input passes; pair this with IsNotZeroLength to require a value. An unmatched Name keeps the
    ''' limits the caller passed in.
    ''' </summary>
    Public Shared Function IsInRange(sender As Control, ByRef piMinValue As Integer, ByRef piMaxValue As Integer) As Boolean

        Dim oDBint As OleDatabase.DBinteger

        OleDatabase.GetFormValue(oDBint, sender.Text)

        If Not oDBint.IsNull Then
            Select Case sender.Name
                Case EngineRatedSpeed   ' txtEngineRatedSpeed
                    piMinValue = 1000
                    piMaxValue = 3000
                Case PTORatedSpeed   ' txtPTORatedSpeed
                    piMinValue = 500
                    piMaxValue = 1200
                Case Altitude ' txtAltitude
                    piMinValue = -100
                    piMaxValue = 10000
                Case BarometricPressure ' txtBarometricPressure
                    piMinValue = 800
                    piMaxValue = 1200
                Case RelativeHumidity ' txtRelativeHumidity
                    piMinValue = 0
                    piMaxValue = 100
                Case Temperature, FuelTemperature ' txtTemperature, txtFuelTemperature
                    piMinValue = -20
                    piMaxValue = 60
                Case TractorYear ' txtTractorYear
                    piMinValue = 1900
                    ' The upper limit follows the current calendar year, so this range widens each
                    ' year.
                    piMaxValue = Now.Year
                Case EngineCylinders ' txtEngineCylinders
                    piMinValue = 2
                    piMaxValue = 9
                Case CubicCapacity ' txtCubicCapacity
                    piMinValue = 900
                    piMaxValue = 9000
            End Select
            ' Both limits are inclusive: for txtEngineCylinders, 2 and 9 pass and 10 fails.
            If oDBint.iValue < piMinValue OrElse oDBint.iValue > piMaxValue Then
                Return False
            End If
        End If
        Return True
    End Function

End Class

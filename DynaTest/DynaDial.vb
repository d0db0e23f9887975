Imports ChartDirector
Imports ChartDirector.Chart

Public Class DynaControl
	' These settings are set generally by the engine makers so they are not a setting that can be changed by the user.
	' 2.7 - Pto1000 is default. This can be changed to Pto540 when comparing an "old" data file in Pto540.
	Public Const DefaultSpeedMode As DynoState.ConnectionType = DynoState.ConnectionType.Pto1000
#Region "Private Scale Class for dial settings"
	Friend Structure Scale
		Friend MinValue As Integer
		Friend MaxValue As Integer
		Friend MajorValue As Integer
		Friend MinorValue As Integer
		Friend MicroValue As Single
		Friend WarnValue As Integer
		Friend ErrorValue As Integer

		Public Sub New(ByVal minValue As Integer, ByVal maxValue As Integer, ByVal minorValue As Integer, _
		ByVal majorValue As Integer, ByVal microValue As Single)
			With Me
				.MinValue = minValue
				.MaxValue = maxValue
				.MajorValue = majorValue
				.MinorValue = minorValue
				.MicroValue = microValue
			End With
		End Sub

		Public Sub New(ByVal minValue As Integer, ByVal maxValue As Integer, ByVal minorValue As Integer, _
		ByVal majorValue As Integer)
			With Me
				.MinValue = minValue
				.MaxValue = maxValue
				.MajorValue = majorValue
				.MinorValue = minorValue
			End With
		End Sub

		''' <summary>
		''' Argument order is minor before major and error before warn. The shorter constructors
		''' leave the zone values at 0.
		''' </summary>
		Public Sub New(ByVal minValue As Integer, ByVal maxValue As Integer, ByVal minorValue As Integer, _
		ByVal majorValue As Integer, ByVal microValue As Single, ByVal errorValue As Integer, ByVal warnValue As Integer)
			With Me
				.MinValue = minValue
				.MaxValue = maxValue
				.MajorValue = majorValue
				.MinorValue = minorValue
				.MicroValue = microValue
				.ErrorValue = errorValue
				.WarnValue = warnValue
			End With
		End Sub
	End Structure

	''' <summary>
	''' The nine values index the nine entries of PowerScale and TorqueScale. SpeedScale has only
	''' four, so a speed dial only has Zero to Three.
	''' </summary>
	Public Enum PowerTorqueScale
		Zero
		One
		Two
		Three
		Four
		Five
		Six
		Seven
		Eight
	End Enum
#End Region
End Class

Friend Class DynaDial
	Inherits DynaControl
	Public Shadows Event DialLimitExceeded(ByVal sender As Object, ByVal e As DynaDialEventArgs)

	Friend Enum DialMode
		Power
		Torque
		Speed
	End Enum

	''' <summary>
	''' NewValue is the value shown on the dial, which is the converted one when derived values are
	''' on the outer ring. NewScaleMax is the maximum the needle was pinned to.
	''' </summary>
	Public Class DynaDialEventArgs
		Inherits EventArgs

		Private m_dialMode As DialMode
		Private m_newValue As Single
		Private m_newScaleMax As Single

		Public Sub New(ByVal dialMode As DialMode, ByVal newValue As Single, ByVal newScaleMax As Single)
			m_dialMode = dialMode
			m_newValue = newValue
			m_newScaleMax = newScaleMax
		End Sub

		Public ReadOnly Property DialMode() As DialMode
			Get
				Return m_dialMode
			End Get
		End Property

		Public ReadOnly Property NewValue() As Single
			Get
				Return m_newValue
			End Get
		End Property

		Public ReadOnly Property NewScaleMax() As Single
			Get
				Return m_newScaleMax
			End Get
		End Property
	End Class


#Region "Declarations"
	''' <summary>
	''' Per-mode change a reading must exceed before SetDialValue redraws.
	''' </summary>
	Const SpeedVariance As Single = 0.5
	Const PowerVariance As Single = 0.05
	Const TorqueVariance As Single = 0.5

	Dim SpeedScale() As Scale = {New Scale(0, 3000, 250, 500, 50, 2250, 2100), _
	New Scale(0, 1600, 100, 400, 25, 1300, 1150), _
	New Scale(0, 3000, 250, 500, 50, 2800, 2500), _
	New Scale(0, 800, 100, 200, 25)}
	Dim PowerScale() As Scale = {New Scale(0, 40, 2, 10), _
	New Scale(0, 80, 5, 20), _
	New Scale(0, 200, 10, 40), _
	New Scale(0, 300, 10, 60), _
	New Scale(0, 400, 20, 80), _
	New Scale(0, 400, 25, 100), _
	New Scale(0, 600, 25, 100), _
	New Scale(0, 600, 25, 100), _
	New Scale(0, 800, 50, 200)}
	Dim TorqueScale() As Scale = {New Scale(0, 800, 50, 100, 10), _
	New Scale(0, 1600, 50, 200, 20), _
	New Scale(0, 3000, 100, 400, 25), _
	New Scale(0, 4000, 200, 500, 50), _
	New Scale(0, 6000, 250, 1000, 50), _
	New Scale(0, 7000, 500, 1000, 50), _
	New Scale(0, 8000, 500, 2000, 100), _
	New Scale(0, 10000, 500, 2000, 100), _
	New Scale(0, 12000, 1000, 2000, 125)}

	Dim m_dialMode As DialMode
	Dim m_speedMode As DynoState.ConnectionType 'R2.5.**9 Added
	Dim m_scaleSize As PowerTorqueScale
	Dim m_InitialScaleSet As Boolean

	Dim m_meterDial As AngularMeter 'The meter to be placed on the image
	Dim m_meterInnerDial As AngularMeter 'The meter to be placed on the image
	Dim m_meterSize As Size
	Dim m_Xsize As Single 'Size of meter in X
	Dim m_Ysize As Single 'Size of meter in Y
	Dim m_Xcenter As Single 'Meter centre in X
	Dim m_Ycenter As Single 'Meter centre in Y
	Dim m_radius As Single 'Max radius that fits with image
	Dim m_radiusMeter As Single 'Radius of active part of dial
	Dim m_unitDisplayOffset As Single 'Set the point where unit description must go
	Dim m_valueDisplayOffset As Single 'Set the point where value ingot must be drawn
	Dim m_dialScale() As Scale
	Dim m_value As Single 'Current value
	Dim _givenValue As Single 'Current value
	Dim _maxGivenValue As Single
	Dim m_needleColour As Integer
	Dim m_backgroundColour As Integer
	Dim m_faceColour As Integer
	Dim m_ringColour As Integer

	'User Variables
	Dim m_unitDescription As String
	Dim m_title As String
	Dim m_subTitle As String
	Dim m_decimalPlaces As Integer

	' Private Functions
	Dim m_valueVariance As Single
	Dim m_maxValue As Single '*** 1st function variable/return
	Dim m_minorTick As Single '*** 2nd function variable/return
	Dim m_majorTick As Single '*** X - variable/return
	Dim m_microTick As Single '*** 3rd function variable/return
	Dim m_errorRange As Integer
	Dim m_warnRange As Integer

	Dim m_innerScale As Boolean
	Dim m_maxInnerValue As Single
	Dim m_minorInnerTick As Single
	Dim m_majorInnerTick As Single
	Dim m_microInnerTick As Single
	Dim _derivedToGivenRatio As Single
	Dim _derivedValuesOnOuter As Boolean
#End Region

	'Procedure    : Title
	'Access 	  : Public 
	'Purpose      : Set the dial title 
	'Parameters   : Value - String 
	Public Property Title() As String
		Get
			Return m_title
		End Get
		Set(ByVal Value As String)
			'Only need to change if different.
			If m_title <> Value Then
				m_title = Value
				' The returned image is dropped here, so a new title only shows once the caller
				' takes a fresh Refresh image.
				Me.Refresh()
			End If
		End Set
	End Property

	'Procedure    : SubTitle
	'Access 	  : Public 
	'Purpose      : Set the dial sub title 
	'Parameters   : Value - String 
	Public Property SubTitle() As String
		Get
			Return m_subTitle
		End Get
		Set(ByVal Value As String)
			'Only need to change if different.
			If m_subTitle <> Value Then
				' Unlike Title, this does not redraw. The new text shows on the next Refresh.
				m_subTitle = Value
			End If
		End Set
	End Property

	'Procedure    : Set Dial Units
	'Access 	  : Public 
	'Purpose      : Set the data unit 
	'Parameters   : Unit - String 
	Public Property UnitDescription() As String
		Get
			Return m_unitDescription
		End Get
		Set(ByVal Value As String)
			'Only need to change if different.
			If m_unitDescription <> Value Then
				m_unitDescription = Value
			End If
		End Set
	End Property

	'Procedure    : SetNeedleColour
	'Access 	  : Friend 
	'Purpose      : Set the needle colour 
	'Parameters   : Color - System.Drawing.Color 
	Friend Sub SetNeedleColour(ByVal needleColour As System.Drawing.Color)
		m_needleColour = CColor(needleColour)
	End Sub

	'Procedure    : SetScale 
	'Access 	  : Friend
	'Purpose      : Alter the values of the dial scale, e.g. Max, Major tick, minor tick, ruler size.
	'Parameters   : mode - The connection type, used as the index of the scale to be used.
	Friend Sub SetScale(ByRef mode As DynoState.ConnectionType) ' Pto540 or Pto1000
		' The connection type's numeric value indexes the current mode's scale table, so it must
		' lie within that table.
		m_speedMode = mode 'R2.5.**9
		'set scale attributes
		m_maxValue = m_dialScale(mode).MaxValue
		m_majorTick = m_dialScale(mode).MajorValue
		m_minorTick = m_dialScale(mode).MinorValue
		m_microTick = m_dialScale(mode).MicroValue
		m_errorRange = m_dialScale(mode).ErrorValue
		m_warnRange = m_dialScale(mode).WarnValue
	End Sub

	''' <summary>
	''' A ratio of 0 turns the inner ring off. m_maxValue and _derivedValuesOnOuter must be set
	''' before calling. For a maximum of 800 and a ratio of 2, the inner ring ends at 400 when
	''' derived values are on the outer ring, else at 1600.
	''' </summary>
	Friend Sub SetMaxInnerValue(ByVal ratio As Single)
		If ratio = 0 Then
			m_innerScale = False
			_derivedToGivenRatio = 0
			m_maxInnerValue = 0
		Else
			m_innerScale = True
			_derivedToGivenRatio = ratio
			If _derivedValuesOnOuter Then
				m_maxInnerValue = m_maxValue / ratio
			Else
				m_maxInnerValue = m_maxValue * ratio
			End If
			SetScaleFromMaxValue(m_maxInnerValue, 32, 3, m_majorInnerTick, m_minorInnerTick, m_microInnerTick)
		End If
	End Sub

	Friend Sub SetDerivedValuesOnOuter(ByVal active As Boolean)
		If active <> _derivedValuesOnOuter Then
			_derivedValuesOnOuter = active
			If _derivedValuesOnOuter Then
				' Re-applies the last given value so m_value is converted again under the new
				' setting. The returned image is dropped, and the inner maximum is not recomputed.
				SetDialValue(_givenValue)
			Else
				SetDialValue(_givenValue)
			End If
		End If
	End Sub

	Friend Function SetScale(ByRef scaleIndex As PowerTorqueScale) As Boolean
		Dim bRefreshNeeded = False
		' If the scale is different OR the scale is being initialised for the first time... 
		If m_scaleSize <> scaleIndex OrElse m_InitialScaleSet = False Then
			'Set scale size according to index value
			m_scaleSize = scaleIndex

			'Set scale index values
			m_maxValue = m_dialScale(m_scaleSize).MaxValue

			Call SetScaleFromMaxValue(m_maxValue, 64, 4, m_majorTick, m_minorTick, m_microTick)
			bRefreshNeeded = True
			'The inital scale size has now been set, therefore
			'indicate the scale has been set by setting the appropriate boolean value.
			m_InitialScaleSet = True
		End If
		Return bRefreshNeeded
	End Function

	'Procedure     : New 
	'Access 	   : Public
	'Purpose       : Initialising constructor method            
	'Parameters    : mode - the dial type, Speed - the connection type.
	Public Sub New(ByVal mode As DialMode, ByVal Speed As DynoState.ConnectionType)
		m_InitialScaleSet = False
		SetDialMode(mode)
		m_speedMode = Speed ' sets the speed of the engine. Currently has Pto540 or Pto1000
		m_decimalPlaces = 0
		DialDefaults()
		SetScale(Speed)
	End Sub

	''' <summary>
	''' The maximum stays at the mode default and the ticks stay at 0 until a SetScale call.
	''' </summary>
	Public Sub New(ByVal dialMode As DialMode)
		m_InitialScaleSet = False
		SetDialMode(dialMode)
		m_decimalPlaces = 0
		DialDefaults()
	End Sub

	Public Sub New(ByVal Mode As DialMode, ByRef decimalPlaces As Integer)
		m_InitialScaleSet = False
		SetDialMode(Mode)
		m_decimalPlaces = decimalPlaces
		DialDefaults()
	End Sub

	' Set the dial value and update the image.
	' This is the primary method for updating the dial, as it minimises 
	' processing. It also redraws only the needle, reducing the process
	' load.
	Friend Function SetDialValue(ByVal value As Single) As Image
		' Stays True unless derived values are on the outer ring with no ratio, in which case only
		' the number is drawn and the needle is left off.
		Dim bDerivedValue As Boolean = True
		Dim fGivenValue, fConvertedValue As Single

		fGivenValue = value
		fConvertedValue = value
		' Return if the dial not available.
		If IsNothing(m_meterDial) OrElse IsNothing(m_meterSize) Then
			Return Nothing
		ElseIf _derivedValuesOnOuter Then 'r1.9.34.**7 added
			' R3.3.146 To allow ratio of zero.
			If _derivedToGivenRatio > 0 Then
				fConvertedValue = value * _derivedToGivenRatio
			Else
				bDerivedValue = False
			End If
		End If

		' Redraw the dial if the value is outside the 
		' predefined variance.
		If m_value + m_valueVariance < fConvertedValue OrElse _
		m_value - m_valueVariance > fConvertedValue Then
			' Return if the value is not valid.

			If value < 0 Then
				Return Nothing
				' Update the current dial value. 
			Else
				m_value = fConvertedValue
				_givenValue = fGivenValue
				'Redraw a multichart objution with the original dial
				'and the new needle and then generate the image.
				Chart.setLicenseCode("XXXX-XXXX-XXXX-XXXX-XXXX-XXXX")
				Dim m As New MultiChart(m_meterSize.Width, m_meterSize.Height)

				' Reuses the dial face from the last full refresh and lays only a new value layer
				' over it.
				m.addChart(0, 0, m_meterDial)
				If m_innerScale Then
					m.addChart(0, 0, m_meterInnerDial)
				End If
				m.addChart(0, 0, DrawValue(bDerivedValue))
				Return m.makeImage()
			End If
		End If
		Return Nothing
	End Function

	' General dial refresh. This redraws both the dial and the 
	' needle and produces the new image. Methods that update
	' other multiple parameters need to call this public method.
	Friend Function Refresh(ByVal parentSize As Size) As Image
		Dim image As Image = Nothing

		Try  'R2.5
			m_meterSize = parentSize
			Dim m As New MultiChart(m_meterSize.Width, m_meterSize.Height)
			m.addChart(0, 0, DrawDial)
			If m_innerScale Then
				m.addChart(0, 0, DrawInnerDial)
			End If
			m.addChart(0, 0, DrawValue)
			image = m.makeImage()
		Catch ex As Exception
		End Try   'R2.5

		Return image
	End Function

	' General dial refresh. This redraws both the dial and the 
	' needle and produces the new image. Methods that update
	' other multiple parameters need to call this public method.
	Friend Function Refresh() As Image
		Dim m As New MultiChart(m_meterSize.Width, m_meterSize.Height)
		Try
			m.addChart(0, 0, DrawDial)
			If m_innerScale Then
				m.addChart(0, 0, DrawInnerDial)
			End If
			m.addChart(0, 0, DrawValue)
		Catch
		End Try
		Return m.makeImage()
	End Function

	' Draw the dial. This methods draws the basic dial and its 
	' component parts and returns a AngularMeter object. This object
	' is then 'added' to a MultiChart object so that the value can
	' be combined with it.
	Private Function DrawDial() As AngularMeter
		Try
			'Initialise the meter and set its initial state.
			m_Xsize = m_meterSize.Width
			' Keeps 24 pixels under the dial for the title. A 200 by 224 area gives a centre at
			' 100, 100, radius 100, meter radius 87, unit text at 140 and value text at 165.
			m_Ysize = m_meterSize.Height - 24
			m_Xcenter = m_Xsize / 2
			m_Ycenter = m_Ysize / 2
			m_radius = Math.Min(m_Xcenter, m_Ycenter)
			m_radiusMeter = m_radius - 13
			Dim rulerRadius As Single = m_radius - 10
			Dim faceRadius As Single = m_radius - 12
			m_unitDisplayOffset = m_Ycenter + m_radius * 0.4
			m_valueDisplayOffset = m_Ycenter + m_radius * 0.65

			'Set the dial attributes
			m_meterDial = New AngularMeter(m_Xsize, m_meterSize.Height, m_backgroundColour)
			m_meterDial.setMeter(m_Xcenter, m_Ycenter, m_radiusMeter, -135, 135)

			m_meterDial.setLabelPos(True, 4)
			m_meterDial.setScale(0, m_maxValue, m_majorTick, m_minorTick, m_microTick)
			m_meterDial.setLineWidth(0, 2, 1)
			m_meterDial.addRing(0, rulerRadius, m_faceColour)
			m_meterDial.addRing(faceRadius, rulerRadius, m_ringColour)

			'If the dial is a speedo then put the red zones in.
			If m_dialMode = DialMode.Speed AndAlso m_errorRange > 0 Then
				m_meterDial.addZone(m_errorRange, m_maxValue, &HFF3333)
				If m_warnRange > 0 Then
					m_meterDial.addZone(m_warnRange, m_errorRange, &HFFFF00)
				End If
			End If

			'Draw dial text
			m_meterDial.addText(m_Xcenter, m_unitDisplayOffset, m_unitDescription, "Arial", 10, TextColor, Center)

			' This is a bit of a hack but currently more work needs to go into how the
			' control manages it 'new' so its keep it in for the moment.
			m_meterDial.addText(m_Xcenter, m_Ysize, m_title, "Arial", 9.75, TextColor, TopCenter)
		Catch ex As Exception
		End Try
		Return m_meterDial
	End Function

	Private Function DrawInnerDial() As AngularMeter
		' For a meter radius of 87 this is Min(65.25, 48), which is 48.
		Dim innerRadius As Integer = Math.Min(m_radiusMeter * 0.75F, m_radiusMeter - 39)
		m_meterInnerDial = New AngularMeter(m_Xsize, m_meterSize.Height, Transparent)
		' When the radius is 10 or less the meter is left without setMeter, so it is returned as a
		' blank transparent layer.
		If innerRadius > 10 Then ' if not a factor of the overall size, don't try for it.
			m_meterInnerDial.setMeter(m_Xcenter, m_Ycenter, innerRadius, -135, 135)
			m_meterInnerDial.setScale(0, m_maxInnerValue, m_majorInnerTick, m_minorInnerTick, m_microInnerTick)
			m_meterInnerDial.setMeterColors(White, CColor(Color.Gray), CColor(Color.Gray))
			m_meterInnerDial.setLabelStyle("normal", 8) ' use default options for labelling
			m_meterInnerDial.setLineWidth(0, 2, 1)
			m_meterInnerDial.setLabelPos(True, 4)
		End If
		Return m_meterInnerDial
	End Function

	' Draw a new dial value. This method draws the radial dial face 
	' and the surround to simulate the case and then adds the pointer
	' (the actual value needle)
	Private Function DrawValue(Optional ByVal withPointer As Boolean = True) As AngularMeter
		' Create a new meter
		Dim newMeter As New AngularMeter(m_Xsize, m_meterSize.Height, Transparent)
		newMeter.setMeter(m_Xcenter, m_Ycenter, m_radiusMeter, -135, 135)
		newMeter.setScale(0, m_maxValue, m_majorTick, m_minorTick, m_microTick)

		' Zero line widths keep this layer from drawing the ticks a second time over the dial
		' face.
		newMeter.setLineWidth(0, 0, 0)
		newMeter.setLabelPos(True, 4)

		' Add the value as text
		newMeter.addText(m_Xcenter, m_valueDisplayOffset, newMeter.formatValue(m_value, m_decimalPlaces.ToString), _
		"Arial Bold", 15, TextColor, Center)
		If withPointer Then
			' added test so that needle does not go out of scale if input is ignored R1.9.34.**7
			' Add the pointer
			If m_value > m_maxValue Then
				newMeter.addPointer(m_maxValue + 1, CInt(m_needleColour))
				RaiseEvent DialLimitExceeded(Me, New DynaDialEventArgs(m_dialMode, m_value, m_maxValue))
			Else
				newMeter.addPointer(m_value, CInt(m_needleColour))
			End If
		End If
		Return newMeter
	End Function

	''' <summary>
	''' Derives the tick spacing from the maximum alone, so the table's minor, major and micro
	''' values are not used here. For maxValue 800 and 64 ticks, dtick is 12.5; CInt(12.5 / 20)
	''' rounds 0.625 up to 1, giving microTick 20, minorTick 100 and majorTick 200.
	''' </summary>
	Private Sub SetScaleFromMaxValue(ByVal maxValue As Single, ByVal ticks As Integer, ByVal majorNo As Integer, ByRef majorTick As Single, ByRef minorTick As Single, ByRef microTick As Single)
		Dim dtick, minTickValue As Single
		Dim tickLoop As Integer
		Dim i As Integer
		Dim IsLarge As Boolean = False
		Dim minorTickIntervals() As Single = New Single() {500, 200, 100, 50, 25, 20}
		Dim majorTickIntervals() As Single = New Single() {2500, 1000, 500, 250, 200, 100}

		dtick = maxValue / ticks
		minTickValue = 1
		While IsLarge = False Or tickLoop < 100
			For i = 0 To minorTickIntervals.Length - 1
				' CInt rounds to the nearest whole number, so an interval counts once dtick is a
				' little over half of it, not a whole one.
				If CInt(dtick / (minorTickIntervals(i) * minTickValue)) >= 1 Then
					IsLarge = True
					Exit While
				End If
			Next i
			minTickValue /= 10
			tickLoop += 1
		End While
		'No tick interval greater than 10 is unusual 
		If IsLarge = False Then
			microTick = dtick
			minorTick = dtick * 5
		Else
			' A micro tick takes its size from minorTickIntervals and a minor tick from
			' majorTickIntervals at the same index and decade.
			microTick = minorTickIntervals(i) * minTickValue
			minorTick = majorTickIntervals(i) * minTickValue
		End If
		' Mod binds tighter than the subtraction, so the major tick is rounded down to a multiple
		' of minorTick. For 800 over 4 majors, 200 Mod 100 is 0, giving 200.
		majorTick = maxValue / majorNo - maxValue / majorNo Mod minorTick
	End Sub

	Private Sub SetDialMode(ByVal dialMode As DialMode)
		m_dialMode = dialMode

		' If the dial is for power or torque then use their scale ranges.
		Select Case m_dialMode
			Case DialMode.Power
				m_dialScale = PowerScale
				m_valueVariance = PowerVariance
			Case DialMode.Speed
				m_dialScale = SpeedScale
				m_valueVariance = SpeedVariance
			Case DialMode.Torque
				m_dialScale = TorqueScale
				m_valueVariance = TorqueVariance
		End Select
	End Sub

	Public Function GetDialMode() As DialMode
		Return m_dialMode
	End Function

	Private Sub DialDefaults()
		Select Case m_dialMode  ' Set up the default maximum for each dial type.
			Case DialMode.Power
				m_maxValue = 800
			Case DialMode.Speed
				m_maxValue = 1600
			Case DialMode.Torque
				m_maxValue = 8000
		End Select
		m_ringColour = CColor(Color.Silver)
		m_faceColour = metalColor(&H9999DD)
		m_backgroundColour = CColor(SystemColors.Control)
		' 0 draws a black needle until SetNeedleColour is called.
		m_needleColour = 0
	End Sub

End Class

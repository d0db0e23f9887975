' Holds an automatic bed-in setup and converts the whole object to and from an XML string. The
' setup has eight timed power steps, eight timed speed steps, two repeat flags and an optional
' minimum rpm. The two nested structures follow one pattern: an on/off flag, a setpoint, and a
' duration stored as a time of day on 1 January 2000. Serialize and Deserialize are a matched pair
' built on XmlSerializer, which writes the public arrays and the public read/write properties. A
' string from Serialize can therefore be passed straight to Deserialize.
Imports System.Xml
Imports System.IO
Imports Torrenix.CommonCsLib

<Serializable()> Public Class AutoBedIn
    Structure BedInPower
        Private m_active As Boolean
        Private m_duration As DateTime
        Private m_powerPercent As Single

        Public Property Active() As Boolean
            Get
                Return m_active
            End Get
            Set(ByVal Value As Boolean)
                If m_active <> Value Then m_active = Value
            End Set
        End Property
        Public Property PowerPercent() As Single
            Get
                Return m_powerPercent
            End Get
            Set(ByVal Value As Single)
                m_powerPercent = Value
            End Set
        End Property

        Public Property Duration() As DateTime
            Get
                ' The duration keeps only hours, minutes and seconds, and the getter rebuilds it
                ' on 1 January 2000. A field that was never set, which holds the DateTime default,
                ' therefore also reads back as 2000-01-01 00:00:00.
                Dim datx As New DateTime(2000, 1, 1, m_duration.Hour, m_duration.Minute, m_duration.Second)
                Return datx
            End Get
            Set(ByVal Value As DateTime)
                ' Any date part and fractional seconds are dropped, so 01:30:15.8 on any day is
                ' stored as 2000-01-01 01:30:15. A step is therefore always shorter than 24 hours.
                Dim datx As New DateTime(2000, 1, 1, Value.Hour, Value.Minute, Value.Second)
                m_duration = datx
            End Set
        End Property
    End Structure
    Structure BedInSpeed
        Private m_active As Boolean
        Private m_duration As DateTime
        Private m_speed As Integer

        Public Property Active() As Boolean
            Get
                Return m_active
            End Get
            Set(ByVal Value As Boolean)
                If m_active <> Value Then m_active = Value
            End Set
        End Property
        Public Property Speed() As Integer
            Get
                Return m_speed
            End Get
            Set(ByVal Value As Integer)
                m_speed = Value
            End Set
        End Property

        Public Property Duration() As DateTime
            Get
                ' Applies the same time-of-day normalisation as the power step, so only hours,
                ' minutes and seconds survive.
                Dim datx As New DateTime(2000, 1, 1, m_duration.Hour, m_duration.Minute, m_duration.Second)
                Return datx
            End Get
            Set(ByVal Value As DateTime)
                Dim datx As New DateTime(2000, 1, 1, Value.Hour, Value.Minute, Value.Second)
                m_duration = datx
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' A bound of 7 gives eight entries in each array, indices 0 to 7.
    ''' </summary>
    Public Power(7) As BedInPower
    Public Speed(7) As BedInSpeed
    Private m_repeatSpeedBedIn As Boolean
    Private m_reportPowerBedIn As Boolean
    Private m_useminrpm As Boolean
    Private m_minrpm As Integer

    Public Property UseMinRpm As Boolean
        Get
            Return m_useminrpm
        End Get
        Set(ByVal value As Boolean)
            m_useminrpm = value
        End Set
    End Property
    Public Property MinRpm As Integer
        Get
            Return m_minrpm
        End Get
        Set(ByVal value As Integer)
            m_minrpm = value
        End Set
    End Property

    Public Property RepeatPowerBedIn() As Boolean
        Get
            Return m_reportPowerBedIn
        End Get
        Set(ByVal Value As Boolean)
            m_reportPowerBedIn = Value
        End Set
    End Property

    Public Property RepeatSpeedBedIn() As Boolean
        Get
            Return m_repeatSpeedBedIn
        End Get
        Set(ByVal Value As Boolean)
            m_repeatSpeedBedIn = Value
        End Set
    End Property
    Public Overloads Function Serialize() As String
        Dim serializer As New System.Xml.Serialization.XmlSerializer(Me.GetType())
        Dim writer As New System.IO.StringWriter()
        ' The serializer was built from the runtime type, so a derived instance is written with
        ' its own members too.
        serializer.Serialize(writer, Me)
        Return writer.ToString()
    End Function

    Public Overloads Shared Function Deserialize(ByRef serializedAutoBedIn As String) As AutoBedIn
        Dim autoBedIn As New AutoBedIn
        ' The fresh instance only supplies the type for the serializer. The parsed object replaces
        ' it, so none of its values survive.
        Dim serializer As New System.Xml.Serialization.XmlSerializer(autoBedIn.GetType())
        Dim reader As New System.IO.StringReader(serializedAutoBedIn)

        ' Text that is not valid XML for this type makes the serializer throw, and the exception
        ' is not caught here.
        autoBedIn = DirectCast(serializer.Deserialize(reader), AutoBedIn)
        Return autoBedIn
    End Function

End Class

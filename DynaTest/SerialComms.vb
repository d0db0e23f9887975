Option Explicit On
Imports Torrenix.CommBase

Public Class SerialComms
    Inherits CommDynoBase

#Region "Class Level variables"
    '/////////////////////////////////////////////////////////////////////
    '// Raise an event on the Comms thread, whenever a Rx exception
    '// occurs : eg. port disconnected
    Public Shadows Event RxException(ByVal Sender As Object, ByVal e As DynoEventArgs)

    '//////////////////////////////////////////////////////////////////////
    '// Shared lock between UI Thread & Comms thread
    Public Structure RawDynoPacket
        Dim TickCount As Long
        Dim Packet() As Byte
        Public Sub New(ByVal tickCount As Long, ByVal packet() As Byte)
            Me.TickCount = tickCount
            Me.Packet = packet
        End Sub
    End Structure
    Private m_syncObjFullTick As New Object  'Root object, makes a sync lock gobal to the object
    ' Instead of using SyncLock the Queue.Synchronized property could be
    ' used but because we are using a Queue this was adopted
    Private m_queFullTick As New Queue(Of RawDynoPacket)

    Private m_queRxErrors As New Queue

#Region "DyneEventArgs"
    ''' <summary>
    ''' Only one of InPacket and DynoCommsException is set by each constructor, and the other stays
    ''' Nothing.
    ''' </summary>
    Public Class DynoEventArgs : Inherits EventArgs

        Public ReadOnly Property InPacket() As Byte()
            Get
                Return Me.m_inPacket
            End Get
        End Property
        Private m_inPacket() As Byte

        Public ReadOnly Property DynoCommsException() As Exception
            Get
                Return Me.m_dynoCommsException
            End Get
        End Property
        Private m_dynoCommsException As Exception

        ' Create a new instance of the event args class
        Public Sub New()
        End Sub
        Public Sub New(ByVal inPacket() As Byte)
            Me.m_inPacket = inPacket
        End Sub
        Public Sub New(ByVal dynoCommsException As Exception)
            Me.m_dynoCommsException = dynoCommsException
        End Sub
    End Class
#End Region

#End Region

#Region "Initialisation"
#End Region

#Region "Out Packet"
    '/////////////////////////////////////////////////////////////////////
    ' Sent by Dyno when receives these commands, but is not acted
    Private mbyInCommand() As Byte = New Byte() {&H11}
    Private miInPacketSize() As Integer = New Integer() {29}

    Private Const mcbyDLE As Byte = 10

    Private msPortName As String

    Private m_outPacket() As Byte
    Private lockOutPacket As New Object

    ' The packet array to be sent will look something like :
    ' [LeadChar][Data][Data][CheckSum]
    Public Sub SetOutpacket(ByVal Value() As Byte)
        Dim i1 As Integer
        Dim i2 As Integer
        Dim intChk As Integer
        Dim bCheckSum As Byte
        ' A Nothing value leaves the previous out packet in place.
        If Not IsNothing(Value) Then
            ' A new array is always built here, so an array already handed to the comms thread is
            ' never changed afterwards.
            SyncLock Me.lockOutPacket
                i1 = 1 ' We always have a lead char
                intChk = 0
                ' The upper bound is Value.Length + 1, giving room for the lead byte, the data and
                ' the checksum. Each escaped byte below grows the array by one.
                ReDim m_outPacket(Value.Length + 1)
                m_outPacket(0) = mcbyDLE ' Lead Char
                ' Look for DLE inside the out packet and escape it
                For i2 = 0 To Value.Length - 1
                    ' A data byte equal to the lead byte is sent twice so it cannot be read as the
                    ' start of a packet.
                    If Value(i2) = mcbyDLE Then
                        ReDim Preserve m_outPacket(m_outPacket.Length)
                        m_outPacket(i1) = mcbyDLE
                        i1 += 1
                    End If
                    m_outPacket(i1) = Value(i2)
                    ' The checksum sums the unescaped data only. For data {1, 10, 2} the sum is
                    ' 13, and the bytes sent are {10, 1, 10, 10, 2, checksum}.
                    intChk += Value(i2)
                    i1 += 1
                Next i2
                '
                ' A Check sum is the Ones complement of the least significant
                ' byte of the sum of all bytes in a message.
                bCheckSum = Not clsBinaryConvert.IntToByte(intChk)
                m_outPacket(i1) = bCheckSum
            End SyncLock
        End If
    End Sub

    Private ReadOnly Property CommsThread_GetOutPacket() As Byte()
        Get
            Try
                SyncLock Me.lockOutPacket
                    ' The packet is not cleared after reading, so the same packet is sent again
                    ' after every receive until SetOutpacket replaces it.
                    Return m_outPacket
                End SyncLock
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
#End Region

#Region "Com Port De-Initialisation"
#End Region

#Region "Communication thread"
    '//////////////////////////////////////////////////////////////////////////////
    '// Comms thread;Where the main work is done
    'TickCount has to be less than mciMaxPacketTicks ( 100 milliseconds)
    Private Const mciMaxPacketTicks As Integer = 100
    ''' <summary>
    ''' Each received packet triggers one send of the current out packet. Failures go to the error
    ''' queue rather than the RxException event.
    ''' </summary>
    Protected Overrides Sub OnRxPacket(ByVal inPacketWrk() As Byte)
        '/////////////////////////////////////
        ' 1) All out messages should be sent
        ' 2) A packet may have been received
        Try
            Dim i1 As Integer
            Dim i2 As Integer

            i1 = Environment.TickCount
            ' A packet has been received start putting it together
            Me.CommsThread_EnqueuePacket(inPacketWrk)
            i2 = Environment.TickCount - i1

            ' Check for a next message
            Me.CommsThread_SendOutPacket()

            ' CheckExactTiming
            i2 = Environment.TickCount - i1
            If i2 > mciMaxPacketTicks Then
                DynoMain.gclsLog.LogMessage(String.Format("Packet Tickcount:{0}", i2), False, True)
            End If
        Catch ex As Exception
            Me.OnRxCharEx(ex)
        End Try
    End Sub

    Private Sub CommsThread_SendOutPacket()
        Dim i1 As Integer
        Dim i2 As Integer
        '//////////////////////////////
        ' Send any outstanding packets
        '/////////////////////////////
        i1 = Environment.TickCount
        Try
            MyBase.Send(Me.CommsThread_GetOutPacket)
        Catch
            Throw
        Finally
            ' 1.4.7
            MyBase.Flush()
        End Try
        i2 = Environment.TickCount - i1
        If i2 > mciMaxPacketTicks Then
            DynoMain.gclsLog.LogMessage(String.Format("Send Tickcount:{0}", i2), False, True)
        End If
    End Sub

    ' This is actually called from the base.DataReceivedHandler()
    ' so it should still run on the Comms Thread 
    Protected Overrides Sub OnRxException(ByVal e As System.Exception)
        '/////////////////////////////////////////////////
        ' Pass the event back to the Main Dyno HMI
        RaiseEvent RxException(Me, New DynoEventArgs(e))
    End Sub

    Private Sub CommsThread_EnqueuePacket(ByVal inPacketWrk() As Byte)
        '/////////////////////////////////////////////////////////////
        ' Put a packet in the Queue for the Main Dyno to pick up
        SyncLock m_syncObjFullTick
            ' The packet array is stored as passed, with the receive time in milliseconds.
            m_queFullTick.Enqueue(New RawDynoPacket(Environment.TickCount, inPacketWrk))
        End SyncLock
    End Sub

    Protected Overrides Sub OnRxCharError(ByVal rxError As Torrenix.CommBase.CommDynoBase.RxError)
        ' This queue holds both RxError values and Exception objects, so readers must check the
        ' type of each item.
        SyncLock m_queRxErrors.SyncRoot
            m_queRxErrors.Enqueue(rxError)
        End SyncLock
    End Sub

    Protected Overrides Sub OnRxCharEx(ByVal ex As System.Exception)
        SyncLock m_queRxErrors.SyncRoot
            m_queRxErrors.Enqueue(ex)
        End SyncLock
    End Sub

    '//////////////////////////////////////////////////////////////////////////////
    '// UI thread; Part of the UI event handler, an initial filter occurs here,
    '// before diving into more specific routines, if required.
    Friend Function UIThread_DequeuePacket() As List(Of RawDynoPacket)

        Dim objleReturn As List(Of RawDynoPacket) = New List(Of RawDynoPacket)
        Dim it As Integer

        '///////////////////////////////////////////////////////////////
        ' Copy all the recieved, but not yet processed packets.
        ' Data is put into Que on Thread 2, but there is usually only one packet
        ' It should be OK to take them all out without locking for long time
        SyncLock Me.m_syncObjFullTick
            If m_queFullTick.Count > 0 Then
                ' The bound is read once while the lock is held, so the count cannot change and
                ' the queue is fully drained.
                For it = 0 To m_queFullTick.Count - 1
                    objleReturn.Add(m_queFullTick.Dequeue)
                Next
            End If
        End SyncLock

        ' This is an empty list, never Nothing, when no packets are waiting.
        Return objleReturn
    End Function

    Friend Function UIThread_Errors() As ArrayList
        Dim objErrors As ArrayList = New ArrayList
        Dim it As Integer

        '///////////////////////////////////////////////////////////////
        ' Copy all the Rx Errors, but not yet processed.
        SyncLock Me.m_queRxErrors.SyncRoot
            If m_queRxErrors.Count > 0 Then
                For it = 0 To m_queRxErrors.Count - 1
                    objErrors.Add(m_queRxErrors.Dequeue)
                Next
            End If
        End SyncLock

        Return objErrors
    End Function
#End Region

End Class

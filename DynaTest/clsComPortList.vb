' Lists up to ten COM ports through a native utility call and turns each fixed 256-byte,
' null-terminated ASCII field into a string. The constructor snapshots id-to-description pairs
' into a map, and only GetFriendlyName reads that map. The other public functions call GetComports
' again on each use, so they see the ports as they are now rather than as they were at
' construction. IsEnumerated also passes the matching port's serial to a second native call.
Option Strict Off
Option Explicit On

Imports System.Text
Public Class clsComPortList
    ''' <summary>
    ''' Keys are port ids and values are descriptions, filled only in the constructor; a duplicate
    ''' id would make Hashtable.Add throw.
    ''' </summary>
    Dim m_comportmap As Hashtable
    Sub New()
        m_comportmap = New Hashtable()
        Dim list As NativeMethods.DORTANEX_COM_PORTS_ARRAY
        list.item = New NativeMethods.DORTANEX_COM_PORTS(9) {}
        list = GetComports()

        For count = 0 To 9
            Dim desc As String
            Dim id As String

            ' Left$ keeps the text before the first zero byte: for bytes "COM3" followed by zeros,
            ' InStr returns 5, so 4 characters, "COM3", are kept. A field with no zero byte gives
            ' length -1, which Left$ rejects with an exception.
            desc = Left$(System.Text.Encoding.ASCII.GetString(list.item(count).description), InStr(1, System.Text.Encoding.ASCII.GetString(list.item(count).description), Chr(0)) - 1)
            id = Left$(System.Text.Encoding.ASCII.GetString(list.item(count).id), InStr(1, System.Text.Encoding.ASCII.GetString(list.item(count).id), Chr(0)) - 1)
            If id IsNot "" Then
                m_comportmap.Add(id, desc)
            End If
        Next count
    End Sub

    ''' <summary>
    ''' Allocates ten entries, each with four 256-byte buffers, before passing the array and the
    ''' count 10 to the native call. The result carries whatever that call left in those buffers.
    ''' </summary>
    Private Function GetComports() As NativeMethods.DORTANEX_COM_PORTS_ARRAY
        Dim list As NativeMethods.DORTANEX_COM_PORTS_ARRAY
        list.item = New NativeMethods.DORTANEX_COM_PORTS(9) {}

        For count = 0 To 9
            list.item(count) = New NativeMethods.DORTANEX_COM_PORTS()
            list.item(count).id = New Byte(255) {}
            list.item(count).description = New Byte(255) {}
            list.item(count).serial = New Byte(255) {}
            list.item(count).manufacturer = New Byte(255) {}
        Next count

        NativeMethods.dortanex_utility_get_comport(list, 10)

        Return list
    End Function

    Public Function IsEnumerated(ByVal sComPort As String) As Boolean
        Dim list As NativeMethods.DORTANEX_COM_PORTS_ARRAY
        list.item = New NativeMethods.DORTANEX_COM_PORTS(9) {}
        list = GetComports()

        For count = 0 To 9
            Dim desc As String
            Dim id As String

            desc = Left$(System.Text.Encoding.ASCII.GetString(list.item(count).description), InStr(1, System.Text.Encoding.ASCII.GetString(list.item(count).description), Chr(0)) - 1)
            id = Left$(System.Text.Encoding.ASCII.GetString(list.item(count).id), InStr(1, System.Text.Encoding.ASCII.GetString(list.item(count).id), Chr(0)) - 1)

            If id = sComPort Then
                Dim serial As String = Left$(System.Text.Encoding.ASCII.GetString(list.item(count).serial), InStr(1, System.Text.Encoding.ASCII.GetString(list.item(count).serial), Chr(0)) - 1)

                If serial IsNot "" Then
                    Dim tmp As New NativeMethods.DORTANEX_COM_SERIAL
                    tmp.item = System.Text.Encoding.UTF8.GetBytes(serial)
                    ' Pads the UTF-8 serial to 256 bytes, so an 8-byte serial gains 248 trailing
                    ' zeros that end it; a serial longer than 256 bytes is cut.
                    ReDim Preserve tmp.item(255)
                    ' The first matching port with a non-empty serial decides the result; a
                    ' matching port with an empty serial lets the loop go on.
                    If NativeMethods.dortanex_utility_get_serial_enum(tmp) > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                End If

            End If
        Next count

        Return False
    End Function

    Public Function getTorrenixDevices() As Collections.Specialized.StringDictionary
        Dim frement As New Collections.Specialized.StringDictionary
        Dim list As NativeMethods.DORTANEX_COM_PORTS_ARRAY
        list.item = New NativeMethods.DORTANEX_COM_PORTS(9) {}
        list = GetComports()

        For count = 0 To 9
            Dim desc As String
            Dim id As String

            desc = Left$(System.Text.Encoding.ASCII.GetString(list.item(count).description), InStr(1, System.Text.Encoding.ASCII.GetString(list.item(count).description), Chr(0)) - 1)
            id = Left$(System.Text.Encoding.ASCII.GetString(list.item(count).id), InStr(1, System.Text.Encoding.ASCII.GetString(list.item(count).id), Chr(0)) - 1)
            ' Keeps only entries whose type1 is 0 or 1. StringDictionary stores keys in lower case
            ' and throws on a duplicate id.
            If id IsNot "" AndAlso (list.item(count).type1 = 1 Or list.item(count).type1 = 0) Then
                frement.Add(id, desc)
            End If
        Next count
        Return frement
    End Function

    Public Function getTorrenixDescription(ByVal comName As String) As String
        Dim frement As New Collections.Specialized.StringDictionary
        Dim list As NativeMethods.DORTANEX_COM_PORTS_ARRAY
        list.item = New NativeMethods.DORTANEX_COM_PORTS(9) {}
        list = GetComports()

        For count = 0 To 9
            Dim desc As String
            Dim id As String

            desc = Left$(System.Text.Encoding.ASCII.GetString(list.item(count).description), InStr(1, System.Text.Encoding.ASCII.GetString(list.item(count).description), Chr(0)) - 1)
            id = Left$(System.Text.Encoding.ASCII.GetString(list.item(count).id), InStr(1, System.Text.Encoding.ASCII.GetString(list.item(count).id), Chr(0)) - 1)
            If id = comName Then
                Return desc
            End If
        Next count
        ' An empty string means no enumerated port had that exact id.
        Return ""
    End Function

    Function GetFriendlyName(ByVal sComPort As String) As String
        ' A bare number such as "3" becomes "COM3", while "com3" is kept as is; the Hashtable
        ' lookup is case-sensitive.
        If Not sComPort.ToUpper.StartsWith("COM") Then
            sComPort = "COM" & sComPort
        End If
        Dim obj = m_comportmap(sComPort)
        If IsNothing(obj) Then
            Return sComPort
        Else
            ' Gives, for example, "COM3: description"; a port that was not in the map at
            ' construction comes back as the name alone.
            Return sComPort & ": " & obj.ToString
        End If
    End Function
End Class

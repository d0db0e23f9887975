Public Class clsBinaryConvert
    Public Shared Function ByteNibble(ByVal byByte As Byte, _
            ByVal bUpper As Boolean) As Integer
        '-------------------------------------------------------------
        'ByteNibble - Return Upper four bits or lower 4 bits of byte
        'in the lower byte of an Integer
        'INPUT:  byByte - byte to convert
        '        bUpper - if true, then return bits b7-b4
        '                 else return bits b3-b0
        'OUTPUT:  Integer in range 0 to 15
        '-------------------------------------------------------------
        Dim iVal As Integer = 0
        Dim iVal1 As Integer = 0
        Try

            ' Example 0xAB: the upper nibble is 10 and the lower nibble is 0xAB - 0xA0 = 11.
            If bUpper Then
                'Upper Four bits are required
                iVal = byByte >> 4 'Shift rightby 4 bits
            Else
                'Lower four bits are required
                iVal1 = byByte >> 4 'Shift rightby 4 bits
                iVal1 <<= 4         'Shift back to the left
                ' Subtracting the value with its low nibble cleared leaves only bits 3 to 0.
                iVal = byByte - iVal1 'Take the difference
            End If

            Return iVal
        Catch ex As Exception

            Return 0

        End Try
    End Function

    Public Shared Function ByteToInt(ByVal byPacket() As Byte, _
        ByVal iOffset As Integer, _
        Optional ByVal bDoubleByte As Boolean = True) _
        As Integer
        '-------------------------------------------------------------
        'ByteToInt - change two bytes into a single integer
        'INPUT:  byPacket() - array of bytes
        '        iOffset - index into array
        '        bDoubleByte - Is it a double word (ie 2 bytes) conversion
        'OUTPUT:  integer that represents the two bytes
        '-------------------------------------------------------------
        Dim iVal As Integer = 0

        Dim iTotal As Integer
        Try
            ' A Nothing packet returns 0.
            If Not IsNothing(byPacket) Then
                'Validation required
                If bDoubleByte Then
                    iTotal = 2
                Else
                    iTotal = 1
                End If
                If byPacket.Length >= (iOffset + iTotal) Then
                    'Get as many bytes as required
                    For i As Integer = 0 To (iTotal - 1)
                        ' Big-endian: the byte at iOffset becomes the high byte, e.g. {&H12, &H34}
                        ' gives &H1234 = 4660.
                        iVal <<= 8
                        iVal = iVal + byPacket(iOffset + i)
                    Next
                End If
            End If
        Catch ex As Exception

        End Try

        Return iVal
    End Function
    Public Shared Function IntToWord(ByVal iValue As Integer) As Byte()

        '-------------------------------------------------------------
        'IntToWord - changes Integer into byte array
        'INPUT:  iValue - integer to be converted
        'OUTPUT:  byte array representing the two bytes
        '-------------------------------------------------------------
        Dim byList(1) As Byte  'Array to hold the result

        Dim iShift As Integer
        Dim iDiff As Integer
        Try
            ' Example 1000: iShift = 3, iDiff = 768, result {3, 232}. A value below 0 or above
            ' 65535 does not fit a Byte, so the conversion throws.
            iShift = iValue >> 8    'Throw out the lower byte
            iDiff = (iShift << 8)   'Left shift to give the upper byte
            byList(0) = iShift
            byList(1) = (iValue - iDiff)
        Catch ex As Exception
            byList(0) = 0
            byList(1) = 9
        End Try
        Return byList
    End Function

    Public Shared Function IntToByte(ByVal iValue As Integer) As Byte

        '-------------------------------------------------------------
        'IntToByte - changes Integer into byte
        'INPUT:  iValue - integer to be converted
        'OUTPUT:  byte  representing the lower byte of integer
        '-------------------------------------------------------------
        Dim iDiff As Integer
        Dim [byVal] As Byte
        Try
            iDiff = iValue >> 8     'Throw out the lower byte
            iDiff = (iDiff << 8)   'Left shift to give the upper byte
            ' Always 0 to 255, including for negatives, because >> keeps the sign. Examples: 300
            ' gives 44 and -1 gives 255.
            [byVal] = (iValue - iDiff)
            Return [byVal]
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Shared Function ByteToBit(ByVal byValue As Byte, ByVal iOffset As Integer) As Boolean
        '-------------------------------------------------------------
        'Examine the offset bit of the packet and return true or false
        'INPUT:    byValue    - byte to be checked
        '          iOffset    - Bit offset (0-7)
        'OUTPUT  : Boolean
        '-------------------------------------------------------------
        Try
            Dim bByValue As Boolean = False
            Dim byPacket(0) As Byte
            byPacket(0) = byValue
            ' BitArray index 0 is the least significant bit, e.g. 0x05 gives True at offsets 0 and
            ' 2.
            Dim baPacket As New System.Collections.BitArray(byPacket)
            ' An offset above 7 skips the Return, so the function gives False. A negative offset
            ' throws and also gives False.
            If iOffset <= 7 Then
                bByValue = baPacket(iOffset)
                Return bByValue
            End If
        Catch ex As Exception

        End Try
    End Function

    Public Shared Function BitToByte(ByVal bitList As System.Collections.BitArray, _
        ByVal iOffset As Integer, Optional ByVal iCount As Integer = 2) As Integer
        '-------------------------------------------------------------
        'Return the value of the bits in the bitlist as an integer
        'bitList  - List of bits(1 byte)
        'iOffset  - Bit offset of the highest bit required
        'iCount   - Number of bits in list that are of interest
        'OUTPUT   - integer representing the bit value
        '-------------------------------------------------------------
        Dim byValue As Byte = 0
        Try
            ' Bits are read downward from iOffset, and the first one read becomes the most
            ' significant. For example, bit 3 = 1 and bit 2 = 0 with iCount 2 give 2.
            If (Not IsNothing(bitList)) AndAlso (bitList.Length > iOffset) AndAlso (iOffset >= (iCount - 1)) Then
                'There are sufficient bits
                For i As Integer = 0 To (iCount - 1)
                    'Shift by one bit
                    byValue <<= 1
                    If bitList(iOffset - i) Then
                        byValue += 1
                    End If
                Next
            End If
        Catch ex As Exception

        End Try
        Return byValue
    End Function
    Public Shared Sub PrintBitValue(ByVal bitList As System.Collections.IEnumerable, _
        ByVal iBitGroupCount As Integer, _
        ByVal sComment As String)
        '-------------------------------------------------------------
        'List the bits in a bit array
        'INPUT:  bitList - List or array of bit values
        '        iBitGroupCount - Number in the group
        '-------------------------------------------------------------
        Try
            ' iBitGroupCount must be at least 1. With 0 the first store throws and only the error
            ' line is printed.
            Dim iTotal As Integer = iBitGroupCount
            Dim iIndex As Integer
            Dim alist(0 To (iBitGroupCount - 1)) As Boolean

            Dim alistEnum As System.Collections.IEnumerator
            alistEnum = bitList.GetEnumerator

            Console.Write(sComment)

            While alistEnum.MoveNext()
                If iTotal <= 0 Then
                    iTotal = iBitGroupCount
                    ' Each group is printed highest index first, so bit 0 of a byte appears at the
                    ' right.
                    For iIndex = iBitGroupCount - 1 To 0 Step -1
                        Console.Write(Chr(9) & alist(iIndex).ToString)
                    Next
                    Console.WriteLine()
                    Array.Clear(alist, 0, alist.Length)
                End If
                ' The group buffer is reused. A group is printed when the next element arrives,
                ' and the last group is printed after the loop.
                alist(iBitGroupCount - iTotal) = alistEnum.Current
                iTotal -= 1
            End While
            For iIndex = iBitGroupCount - 1 To 0 Step -1
                Console.Write(Chr(9) & alist(iIndex).ToString)
            Next
            Console.WriteLine("")
        Catch ex As Exception
            Console.WriteLine("PrintBitValue:Error")
        End Try
    End Sub
    Public Shared Function ListByteValue(ByVal byList() As Byte, _
        ByVal sMessage As String) As String
        '-------------------------------------------------------------
        'ListByteValue - string builder to create list of hex bytes
        'INPUT: byList - list of bytes
        '       sMessage - Opening text
        'OUTPUT:  text
        '-------------------------------------------------------------

        Dim sString As New System.Text.StringBuilder
        Try
            sString.Append(sMessage)
            If Not IsNothing(byList) Then
                'And Join the values together
                For Each byByte As Byte In byList
                    ' Hex adds no leading zero, e.g. {&H0A, &HFF} gives "A,FF, length:2".
                    sString.Append(Hex(byByte))
                    sString.Append(",")
                Next
                sString.Append(" length:")
                sString.Append(byList.Length.ToString)
            Else
                sString.Append(" No Data Bytes")
            End If
            Return sString.ToString
        Catch ex As Exception
            Return "ListByteValue:Error"
        End Try

    End Function
End Class

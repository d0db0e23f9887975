Option Strict On
Option Explicit On

''' <summary>
''' Orders port names such as "COM2" and "COM10:" by their number, so COM2 comes before COM10.
''' Names without a number follow them, in text order.
''' </summary>
Public Class CommPortComparer
    Implements IComparer(Of String)

    Public Function Compare(ByVal x As String, ByVal y As String) As Integer Implements IComparer(Of String).Compare
        Dim iX, iY As Integer
        Dim bX As Boolean = PortNumber(x, iX)
        Dim bY As Boolean = PortNumber(y, iY)
        If bX AndAlso bY Then Return iX.CompareTo(iY)
        If bX <> bY Then Return If(bX, -1, 1)
        Return String.Compare(x, y, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Shared Function PortNumber(ByVal sPort As String, ByRef iNumber As Integer) As Boolean
        Return sPort IsNot Nothing AndAlso sPort.StartsWith("COM", StringComparison.OrdinalIgnoreCase) AndAlso
            Integer.TryParse(sPort.Substring(3).TrimEnd(":"c), iNumber)
    End Function
End Class

' Linking under /dev needs root, as CI has.
Imports System.IO
Imports DynaTest
Imports Xunit

Public Class ComPortTests
    <Fact>
    Public Sub ListsADeviceLinkedUnderDevAsItsComPort()
        ' Picks the lowest free ttyS index from 1 to 9, so no real port is replaced; First throws
        ' if all nine exist.
        Dim iIndex As Integer = Enumerable.Range(1, 9).First(Function(i) Not File.Exists("/dev/ttyS" & i))
        Dim sLink As String = "/dev/ttyS" & iIndex
        Process.Start("ln", "-s /dev/null " & sLink).WaitForExit()
        Try
            ' ttySn is listed as COM(n+1): ttyS3 gives "COM4: /dev/null".
            Assert.Equal("COM" & (iIndex + 1) & ": /dev/null", New clsComPortList().GetFriendlyName((iIndex + 1).ToString()))
        Finally
            ' Runs even when the assertion fails, freeing the index for later runs.
            File.Delete(sLink)
        End Try
    End Sub

    <Fact>
    Public Sub OrdersPortsByTheirNumber()
        Dim sPorts() As String = {"COM10", "COM2", "COM1"}
        ' A plain text sort would put COM10 before COM2.
        Array.Sort(sPorts, New CommPortComparer())
        Assert.Equal(New String() {"COM1", "COM2", "COM10"}, sPorts)
    End Sub
End Class

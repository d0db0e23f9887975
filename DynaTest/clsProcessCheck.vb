''' <summary>
''' Sets Duplicate once, in the constructor, by checking whether another process shares this one's
''' name.
''' </summary>
Public Class clsProcessCheck

    Private mbDuplicate As Boolean

    Public ReadOnly Property Duplicate As Boolean
        Get
            Return mbDuplicate
        End Get
    End Property

    Public Sub New()
        Dim CurrentProcess As Process
        Dim objProcess As Process
        Dim aProcesses() As Process
        Dim I As Integer

        ' Get current Process object.
        CurrentProcess = Process.GetCurrentProcess()

        ' Get all processes running on the local
        ' computer.
        aProcesses = Process.GetProcesses()
        ' Matching is by process name only, so any other program with the same executable name
        ' also counts as a duplicate.
        For I = 0 To aProcesses.Length - 1
            objProcess = aProcesses(I)
            Try
                If CurrentProcess.ProcessName = objProcess.ProcessName Then
                    ' We have at least 2 instances running so get out of here.
                    If CurrentProcess.Id <> objProcess.Id Then
                        mbDuplicate = True
                        Exit Sub
                    End If

                End If
            Catch ex As InvalidOperationException
                ' The process ended after the list was taken, so it has no name to compare.
            End Try
        Next I

    End Sub


End Class

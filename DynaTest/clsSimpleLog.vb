' Forwards view-model log calls, with their info and time-stamp flags unchanged, to the program's
' shared log object through its concrete log type.
Imports CalleVik

Public Class clsSimpleLog
    Implements ViewModels.ISimpleLog

    Public Sub LogMessage(message As String, Optional info As Boolean = False, Optional timeStamp As Boolean = True) Implements ViewModels.ISimpleLog.LogMessage
        DirectCast(gclsLog, Torrenix.CommonVBLib.LogFile).LogMessage(message, info, timeStamp) ' use the existing log from DynoMain
    End Sub
End Class

' Extends the shared log display with resource keys for licence-expiry messages. Its constructor
' passes all four arguments, including the optional ones, unchanged to the base class.
Imports Torrenix.CommonVBLib

Public Class LogDisplayDyno : Inherits LogDisplay
    ' Trial license messages.
    Protected Friend Const TrialExpired As String = "iTrialExpired"
    Protected Friend Const TrialWarnExpire As String = "iTrialWarnExpire"
    Protected Friend Const TrialExpireOneDay As String = "iTrialExpireOneDay"
    Protected Friend Const TrialExpireLastDay As String = "iTrialExpireLastDay"

    Public Sub New(LogFilePath As String, LogFileName As String, Optional ByRef ResStrings As Resources.ResourceManager = Nothing, Optional LogInfoMessages As Boolean = False)
        MyBase.New(LogFilePath, LogFileName, ResStrings, LogInfoMessages)
    End Sub
End Class

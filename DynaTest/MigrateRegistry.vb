' Copies program settings from the registry into the application's user settings once, guarded by
' the Migrated flag. Migrate first asks RegKeyExists whether the old key can be read. It then
' builds one reader per value name under the subkey and copies the values into settings of the
' same name. The two integer settings are parsed: update speed keeps its prior value on bad text,
' and warm-up falls back to one. Any exception during the copy is logged and leaves Migrated
' False, so the next call tries again.
Imports System.Windows.Forms
Imports Torrenix.CommonVBLib

Public Class MigrateRegistry
    Private Const TorrenixRegKeys As String = "SOFTWARE\Torrenix\Dyno"

    ' New key Registry stored in.
    Private Const TorrenixSubKey As String = "Torrenix\Dyno"

    ''' <summary>
    ''' These are value names read under TorrenixSubKey, and each is paired with the subkey in its
    ''' own torrenixRegistry reader in Migrate.
    ''' </summary>
    Private Const RegKeyLang As String = "Language"
    Private Const RegKeyRepLogo As String = "RepLogoImage"
    Private Const RegKeyUnit As String = "Unit"
    Private Const RegKeyXScaleSize As String = "xScaleSize"
    Private Const RegKeyYScaleSize As String = "yScaleSize"
    Private Const RegKeyColourPower As String = "ColourPower"
    Private Const RegKeyColourTorque As String = "ColourTorque"
    Private Const RegKeyCommPort As String = "CommPort"
    Private Const RegKeyDataLoc As String = "DatabaseLocation"
    Private Const RegKeyLogName As String = "LogFileName"
    Private Const RegKeyUpdateSpeed As String = "UpdateSpeed"

    Private Const RegKeyAuthorisation As String = "AuthKey"
    Private Const RegKeyRegistration As String = "CommSettings"
    Private Const RegKeyFirstRun As String = "PortSettings"

    Private Const RegKeyAutoWarmUp As String = "AutoWarmUp"
    Private Const RegKeyPrnCust As String = "PrnCust"
    Private Const RegKeyPrnTractor As String = "PrnTractor"
    Private Const RegKeyPrnTest As String = "PrnTest"
    Private Const RegKeyPrnGraph As String = "PrnGraph"
    Private Const RegKeyPrnTab As String = "PrnTab"
    Private Const RegKeyPrnTabRpm As String = "PrnTabRpm"
    Private Const RegKeyPrnTstBy As String = "PrnTstBy"
    Private Const RegKeyPrnOnePage As String = "PrnOnePage"

    Public Shared Sub Migrate()
        ' Existence is checked on the full old key path, while the values below are read through
        ' TorrenixSubKey.
        If Not RegKeyExists() Then
            Return
        End If

        ' The copy runs only once, because after success Migrated is True and later calls leave
        ' settings alone even if the old key remains.
        If Not My.Settings.Migrated Then
            Try
                ' The migrative stuff.
                Dim objUnit As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyUnit)
                Dim objRepImage As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyRepLogo)
                Dim objXSize As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyXScaleSize)
                Dim objYSize As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyYScaleSize)
                Dim objPColour As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyColourPower)
                Dim objTColour As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyColourTorque)
                Dim objCommPort As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyCommPort)
                Dim objDataLoc As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyDataLoc)
                Dim objLogName As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyLogName)
                Dim objUpdateSpeed As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyUpdateSpeed)

                Dim objAuth As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyAuthorisation)
                Dim objRegis As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyRegistration)
                Dim objPortSet As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyFirstRun)

                ' Warm Up form
                Dim objAutoWarmUp As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyAutoWarmUp)

                ' Printing settings
                Dim objPrnCust As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyPrnCust)
                Dim objPrnTractor As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyPrnTractor)
                Dim objPrnTest As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyPrnTest)
                Dim objPrnGraph As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyPrnGraph)
                Dim objPrnTab As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyPrnTab)
                Dim objPrnTabRpm As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyPrnTabRpm)
                Dim objPrnTstBy As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyPrnTstBy)
                Dim objPrnOnePage As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyPrnOnePage)

                Dim objLanguage As New Torrenix.CommonVBLib.torrenixRegistry(TorrenixSubKey, RegKeyLang)

                With My.Settings
                    ' Settings are assigned in this order, so an exception part way through leaves
                    ' the earlier ones overwritten while Migrated stays False.
                    .Unit = objUnit.Value()
                    .RepLogoImage = objRepImage.Value()
                    .xScaleSize = objXSize.Value()
                    .yScaleSize = objYSize.Value()

                    .CommPort = objCommPort.Value()

                    .DatabaseLocation = objDataLoc.Value()
                    .LogFileName = objLogName.Value()
                    ' upspeed starts at FormUpdateSpeed, but TryParse resets it to 0 on failure,
                    ' so UpdateSpeed changes only on success: "250" gives 250, "fast" keeps the
                    ' old speed.
                    Dim upspeed As Integer = .FormUpdateSpeed
                    If Integer.TryParse(objUpdateSpeed.Value(), upspeed) Then .UpdateSpeed = upspeed

                    ' AutoWarmUp is passed ByRef, so TryParse writes it back directly. On failure
                    ' it becomes 0 and is then set to 1, so "" gives 1 while "0" stays 0.
                    If Not Integer.TryParse(objAutoWarmUp.Value(), .AutoWarmUp) Then
                        .AutoWarmUp = 1
                    End If

                    .PrnCust = objPrnCust.Value()
                    .PrnTractor = objPrnTractor.Value()
                    .PrnTest = objPrnTest.Value()
                    .PrnGraph = objPrnGraph.Value()
                    .PrnTab = objPrnTab.Value()
                    .PrnTabRpm = objPrnTabRpm.Value()
                    .PrnTstBy = objPrnTstBy.Value()
                    .PrnOnePage = objPrnOnePage.Value()

                    .Language = objLanguage.Value
                    ' This flag is set last, so it becomes True only when every read and
                    ' assignment above succeeded.
                    .Migrated = True
                End With
            Catch ex As Exception
                ' Only the message is logged, and clearing Migrated lets a later call repeat the
                ' whole copy.
                gclsLog.LogMessage(ex.Message, False, True)
                ' * Log Error
                My.Settings.Migrated = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the old key's values come back Nothing or when opening it throws for any
    ''' reason, so Migrate then skips without notice.
    ''' </summary>
    Friend Shared Function RegKeyExists() As Boolean
        Try
            ' Uses the single-argument constructor on the full key path and checks only whether
            ' Values is Nothing.
            If (IsNothing(New Torrenix.CommonVBLib.torrenixRegistry(TorrenixRegKeys).Values)) Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class

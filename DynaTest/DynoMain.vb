Option Explicit On
Option Strict On

Imports System.IO
Imports Torrenix.CommonVBLib
Imports DynaTest.DataAccess

Namespace BusinessLogic

    ''' <summary>
    ''' The program's start: the log, the one-instance check, the settings migration and the
    ''' database, then the main form.
    ''' </summary>
    Public Module DynoMain

        ' The database file made from the blank one when the DatabaseLocation setting names none.
        Private Const mcsDBName As String = "SigmaDynaTest.mdb"

        Public gclsLog As LogDisplay

        <STAThread()>
        Public Sub Main()
            Application.EnableVisualStyles()
            Application.SetCompatibleTextRenderingDefault(False)

            If My.Settings.UpgradeRequired Then
                My.Settings.Upgrade()
                My.Settings.UpgradeRequired = False
                My.Settings.Save()
            End If

            gclsLog = New LogDisplayDyno(DataFolder(), My.Settings.LogFileName, My.Resources.Dyno.ResourceManager)
            gclsLog.LogMessage(gclsLog.GetString("iStartApp"), False, True)
            Try
                If New clsProcessCheck().Duplicate Then
                    gclsLog.Message(MsgBoxStyle.Exclamation, gclsLog.GetString("eAppRunning"), "tWarn", True)
                    Return
                End If

                Try
                    MigrateRegistry.Migrate()
                    MigrateLocations.Migrate()
                Catch ex As Exception
                    gclsLog.LogException(ex, "Migrate", True, True)
                End Try

                Dim sDBLocation As String = GetDBName()
                If sDBLocation.Length > 0 Then
                    Application.Run(New DynaTestMain(New DatabaseLocation With {.DBLocation = sDBLocation}, Nothing, Nothing))
                    ' The screen's choices (units, time scale, colours, language) are kept for the next start.
                    My.Settings.Save()
                End If
            Catch ex As Exception
                ApplicationErrorDisplay(ex, MsgBoxStyle.Critical, gclsLog.GetString("eAppRun"), gclsLog.GetString("tError"), True)
            Finally
                gclsLog.LogMessage(gclsLog.GetString("iStopApp"), False, True)
            End Try
        End Sub

        ''' <summary>
        ''' The database the DatabaseLocation setting names (a new one in the program's data folder
        ''' when it names none), made from the blank database beside DynaTest.exe when the file is missing, and
        ''' upgraded to the version this program needs. Empty, after a message, when there is no
        ''' usable database.
        ''' </summary>
        Public Function GetDBName() As String
            Dim sDBLocation As String = My.Settings.DatabaseLocation

            Try
                If String.IsNullOrEmpty(sDBLocation) Then
                    sDBLocation = Path.Combine(DataFolder(), mcsDBName)
                ElseIf Not File.Exists(sDBLocation) Then
                    gclsLog.Message(MsgBoxStyle.Information, gclsLog.GetString("eDBMissing") & Environment.NewLine & sDBLocation, "tWarn", True)
                End If

                If Not File.Exists(sDBLocation) Then
                    Dim csbBlank As New System.Data.Common.DbConnectionStringBuilder() With {
                        .ConnectionString = My.Settings.SigmaDynaTestBlankConnectionString}
                    Dim sBlank As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, CStr(csbBlank("Data Source")))
                    If Not File.Exists(sBlank) Then
                        gclsLog.Message(MsgBoxStyle.Critical, gclsLog.GetString("eBlankDBMissing") & Environment.NewLine & sBlank, "tError", True)
                        Return String.Empty
                    End If
                    Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(sDBLocation)))
                    File.Copy(sBlank, sDBLocation)
                End If

                ' The check upgrades an older database one step at a time; what still does not
                ' match could not be read (0.0) or not be upgraded.
                Dim clsVersion As New clsVersionCheck(sDBLocation)
                If Not clsVersion.Match Then
                    gclsLog.Message(MsgBoxStyle.Critical, gclsLog.GetString(If(clsVersion.MajorDB = 0, "eDBVersion1", "eDBVersion3")) & Environment.NewLine &
                                    sDBLocation & " (" & clsVersion.MajorDB & "." & clsVersion.MinorDB & ")", "tError", True)
                    Return String.Empty
                End If

                If My.Settings.DatabaseLocation <> sDBLocation Then
                    My.Settings.DatabaseLocation = sDBLocation
                    My.Settings.Save()
                End If
            Catch ex As Exception
                ApplicationErrorDisplay(ex, MsgBoxStyle.Critical, gclsLog.GetString("eDBMissing") & Environment.NewLine & sDBLocation, gclsLog.GetString("tError"), True)
                Return String.Empty
            End Try

            Return sDBLocation
        End Function

        ''' <summary>
        ''' Shows message under title; with log True the exception (when there is one) and the
        ''' message go to the log first.
        ''' </summary>
        Public Sub ApplicationErrorDisplay(ByVal ex As Exception, ByVal style As MsgBoxStyle, ByVal message As String, ByVal title As String, ByVal log As Boolean)
            If log Then LogError(ex, message)
            MsgBox(message, style, title)
        End Sub

        ''' <summary>
        ''' As above, with messageKey and titleKey read from the program's strings.
        ''' </summary>
        Public Sub ApplicationErrorDisplay(ByVal ex As Exception, ByVal icon As MessageBoxIcon, ByVal buttons As MessageBoxButtons, ByVal messageKey As String, ByVal titleKey As String, ByVal log As Boolean)
            Dim sMessage As String = gclsLog.GetString(messageKey)
            If log Then LogError(ex, sMessage)
            MessageBox.Show(sMessage, gclsLog.GetString(titleKey), buttons, icon)
        End Sub

        Private Sub LogError(ByVal ex As Exception, ByVal message As String)
            If IsNothing(ex) Then
                gclsLog.LogMessage(message, False, True)
            Else
                gclsLog.LogException(ex, message, True, True)
            End If
        End Sub

        ''' <summary>
        ''' The program's data folder: the common application data path without its version
        ''' folder, as MigrateLocations moves the database there.
        ''' </summary>
        Private Function DataFolder() As String
            Return Path.GetDirectoryName(Application.CommonAppDataPath)
        End Function

    End Module

End Namespace

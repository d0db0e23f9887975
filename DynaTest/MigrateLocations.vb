''' <summary>
''' Copies the database file named in settings out of the Program Files tree into the folder above
''' the application's common data path when the OS major version is 6 or later, then points the
''' setting at the copy.
''' </summary>
Public Class MigrateLocations
    Private Const EnvVariable_ProgramFiles As String = "ProgramFiles"

    Public Shared Sub Migrate()
        Dim prgFiles As String = Environment.GetEnvironmentVariable(EnvVariable_ProgramFiles)

        If (Environment.OSVersion.Version.Major >= 6) Then
            If (Not String.IsNullOrEmpty(My.Settings.DatabaseLocation) AndAlso IO.File.Exists(My.Settings.DatabaseLocation) AndAlso My.Settings.DatabaseLocation.Contains(prgFiles)) Then
                Dim curLoc = My.Settings.DatabaseLocation
                Dim db = curLoc

                Dim slashLocation As Integer = db.LastIndexOf(System.IO.Path.DirectorySeparatorChar)

                Dim path = db.Substring(0, slashLocation)
                Dim db_name = db.Substring(slashLocation + 1)

                ' Drops the last folder of CommonAppDataPath and appends the file name, e.g.
                ' ...\App\1.0 with x.mdb gives ...\App\x.mdb.
                Dim vDestLoc As String = Application.CommonAppDataPath.Substring(0, Application.CommonAppDataPath.LastIndexOf(System.IO.Path.DirectorySeparatorChar)) & System.IO.Path.DirectorySeparatorChar & db_name

                Try
                    ' If the target already exists, Copy throws and the setting keeps its old
                    ' path.
                    System.IO.File.Copy(My.Settings.DatabaseLocation, vDestLoc)
                    My.Settings.DatabaseLocation = vDestLoc
                Catch ex As System.IO.IOException
                    ' file already exists in new location
                End Try
            End If
        End If

    End Sub

End Class

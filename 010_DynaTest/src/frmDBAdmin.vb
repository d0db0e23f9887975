Imports System.Resources
Imports System.IO

''' <summary>
''' Chooses the database file the program works on: an existing file, or a new copy of the blank
''' database SigmaDynaTestBlank.mdb from the program folder. OK stores the choice in
''' My.Settings.DatabaseLocation, where DynoMain.GetDBName reads it when the main form reopens the
''' database; Cancel leaves the setting as it was.
''' </summary>
Public Class frmDBAdmin
    Private mresStrings As New ResourceManager("DynaTest.Dyno", GetType(frmDBAdmin).Module.Assembly)
    Private msDBLocation As String

    ''' <summary>
    ''' sDBLocation is the database now open. The location is the same in manufacturer mode, so
    ''' bManufacturerMode changes nothing here.
    ''' </summary>
    Public Sub New(ByVal sDBLocation As String, ByVal bManufacturerMode As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        msDBLocation = sDBLocation
        Try
            Me.Text = mresStrings.GetString("tDBAdmin")
            lblDBLoc.Text = mresStrings.GetString("iDBLoc") & ":"
            btnOpen.Text = mresStrings.GetString("iOpen")
            btnNew.Text = mresStrings.GetString("iNewDB")
            btnOK.Text = mresStrings.GetString("iOK")
            btnCancel.Text = mresStrings.GetString("iCancel")
            txtDBLoc.Text = sDBLocation
        Catch ex As Exception
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    mresStrings.GetString("eScreenLoad"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim dlgFile As New OpenFileDialog

        With dlgFile
            .Title = mresStrings.GetString("tOpenDB")
            .Filter = mresStrings.GetString("iMSAccess") & "|" & mresStrings.GetString("iAllFiles")
            .CheckFileExists = True
            .FileName = txtDBLoc.Text
            If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then txtDBLoc.Text = .FileName
        End With
        dlgFile.Dispose()
    End Sub

    ''' <summary>
    ''' Copies the blank database to the chosen file. The database now open is never overwritten.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim dlgFile As New SaveFileDialog
        Dim sBlank As String

        Try
            sBlank = BlankDBName()
            If Not File.Exists(sBlank) Then
                MsgBox(mresStrings.GetString("eBlankDBMissing"), MsgBoxStyle.Exclamation, mresStrings.GetString("tError"))
                Exit Sub
            End If

            With dlgFile
                .Title = mresStrings.GetString("iNewDB")
                .Filter = mresStrings.GetString("iMSAccess") & "|" & mresStrings.GetString("iAllFiles")
                .DefaultExt = ".mdb"
                .AddExtension = True
                .OverwritePrompt = True
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    If String.Compare(Path.GetFullPath(.FileName), Path.GetFullPath(msDBLocation), True) = 0 Then
                        MsgBox(mresStrings.GetString("eDBFileLocked"), MsgBoxStyle.Exclamation, mresStrings.GetString("tError"))
                    Else
                        File.Copy(sBlank, .FileName, True)
                        txtDBLoc.Text = .FileName
                    End If
                End If
            End With
        Catch ex As Exception
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    mresStrings.GetString("eNewDB"), mresStrings.GetString("tError"), False)
        Finally
            dlgFile.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' btnOK has DialogResult OK, so the dialog closes after the location is stored.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            My.Settings.DatabaseLocation = txtDBLoc.Text
            My.Settings.Save()
        Catch ex As Exception
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    mresStrings.GetString("eRegSave"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

    ''' <summary>
    ''' The blank database named by the Data Source of the SigmaDynaTestBlankConnectionString
    ''' setting, in the program folder.
    ''' </summary>
    Private Shared Function BlankDBName() As String
        Dim csbBlank As New System.Data.Common.DbConnectionStringBuilder()

        csbBlank.ConnectionString = My.Settings.SigmaDynaTestBlankConnectionString
        Return Path.Combine(Application.StartupPath, CStr(csbBlank("Data Source")))
    End Function

End Class

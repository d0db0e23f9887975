Imports System.Resources
Imports System.IO

''' <summary>
''' Chooses the database file the program works on: an existing file, or a new copy of the blank
''' database SigmaDynaTestBlank.mdb from the program folder. OK stores the choice in
''' My.Settings.DatabaseLocation, where DynoMain.GetDBName reads it when the main form reopens the
''' database; Cancel leaves the setting as it was. The list buttons open the lists of the database
''' now open in frmList2's maintenance mode and delete what was deleted there.
''' </summary>
Public Class frmDBAdmin
    Private mresStrings As New ResourceManager("DynaTest.Dyno", GetType(frmDBAdmin).Module.Assembly)
    Private msDBLocation As String
    Private mbManufacturerMode As Boolean

    ''' <summary>
    ''' sDBLocation is the database now open. bManufacturerMode names the tractor lists as engines.
    ''' </summary>
    Public Sub New(ByVal sDBLocation As String, ByVal bManufacturerMode As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        msDBLocation = sDBLocation
        mbManufacturerMode = bManufacturerMode
        Try
            Me.Text = mresStrings.GetString("tDBAdmin")
            lblDBLoc.Text = mresStrings.GetString("iDBLoc") & ":"
            btnOpen.Text = mresStrings.GetString("iOpen")
            btnNew.Text = mresStrings.GetString("iNewDB")
            btnTests.Text = mresStrings.GetString("iTests")
            btnCustomers.Text = mresStrings.GetString("iCustomers")
            btnTractors.Text = mresStrings.GetString(IIf(bManufacturerMode, "iEngines", "iTractors"))
            btnTractorModels.Text = mresStrings.GetString(IIf(bManufacturerMode, "iEngineModels", "iTractorModels"))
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
    ''' Shows the whole list of the database now open, as the search lists load it, in maintenance
    ''' mode. OK there deletes the rows deleted in the list (a test with its data points, a customer
    ''' with its tractors); Cancel deletes nothing.
    ''' </summary>
    Private Sub btnMaintain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTests.Click, btnCustomers.Click, btnTractors.Click, btnTractorModels.Click
        Dim dlgList As frmList2 = Nothing

        Try
            If sender Is btnTests Then
                Dim clsTest As New clsInfoTest(msDBLocation)
                Dim dsTest As New TestEntityDataSet
                dlgList = New frmList2(OleDatabase.Mode.Maintanence, msDBLocation, Nothing, clsTest.Search(dsTest, Nothing), dsTest, mbManufacturerMode, False, 0)
                If dlgList.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then clsTest.Delete(dlgList.TestList)
            ElseIf sender Is btnCustomers Then
                Dim clsCust As New clsInfoCustomer(msDBLocation)
                Dim dsCust As New aCustomer
                dlgList = New frmList2(OleDatabase.Mode.Maintanence, msDBLocation, clsCust.Search(dsCust, Nothing), dsCust, Nothing, False)
                If dlgList.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then clsCust.Delete(dlgList.CustList)
            ElseIf sender Is btnTractors Then
                Dim clsReg As New clsInfoTractor(msDBLocation)
                Dim dsReg As New aCustomerTractor
                dlgList = New frmList2(OleDatabase.Mode.Maintanence, msDBLocation, clsReg.Search(dsReg, Nothing), dsReg, Nothing, False, mbManufacturerMode)
                If dlgList.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then clsReg.Delete(dlgList.CustTractorList)
            Else
                Dim clsModel As New clsInfoTractorModel(msDBLocation)
                Dim dsModel As New aTractor
                dlgList = New frmList2(OleDatabase.Mode.Maintanence, msDBLocation, clsModel.Search(dsModel, Nothing), dsModel, Nothing, False, mbManufacturerMode)
                If dlgList.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then clsModel.Delete(dlgList.TractorList)
            End If
        Catch ex As Exception
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    ex.Message, mresStrings.GetString("tError"), False)
        Finally
            If dlgList IsNot Nothing Then dlgList.Dispose()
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

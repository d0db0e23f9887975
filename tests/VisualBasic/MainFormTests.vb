Option Strict Off

Imports DynaTest
Imports DynaTest.BusinessLogic
Imports DynaTest.DataAccess
Imports Xunit

''' <summary>
''' DynaTest's start on a new machine (DynaTest's project copies SigmaDynaTestBlank.mdb beside the tests).
''' The form is built but not shown, so the trial message of its Load does not come up.
''' </summary>
<Collection("WinForms")>
Public Class MainFormTests

    <Fact>
    Public Sub MainFormOpensClearedOnANewDatabaseMadeFromTheBlankOne()
        ' The form reads the region of the culture (LANG=C gives Mono the invariant one).
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        ' With no DatabaseLocation set, a first start makes the database in the data folder.
        Dim sDb As String = IO.Path.Combine(IO.Path.GetDirectoryName(Windows.Forms.Application.CommonAppDataPath), "SigmaDynaTest.mdb")
        IO.File.Delete(sDb)
        DataEntryFormTests.Settings()("DatabaseLocation") = ""
        DynoMain.gclsLog = New LogDisplayDyno(IO.Path.GetTempPath(), "MainFormTests.log")

        Assert.Equal(sDb, DynoMain.GetDBName())
        Assert.True(IO.File.Exists(sDb))
        Using frmMain As New DynaTestMain(New DatabaseLocation With {.DBLocation = sDb}, Nothing, Nothing)
            Assert.Equal(DynaTestMain.ScreenStatus.Cleared, frmMain.ScreenState)
        End Using
    End Sub

End Class

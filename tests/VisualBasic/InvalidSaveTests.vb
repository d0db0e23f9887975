Option Strict Off

Imports System.Reflection
Imports System.Windows.Forms
Imports DynaTest
Imports Xunit

''' <summary>
''' Save as the toolbar button gives it (btnSaveTest_Click, CheckSave, SaveData) on the main form
''' showing its saved test, with a field typed out of range and not yet left: a toolbar click
''' takes no focus, so the field's Validated has not disabled Save.
''' </summary>
<Collection("WinForms")>
Public Class InvalidSaveTests

    <Fact>
    Public Sub SaveWithAFieldOutOfRangeShowsNotValidAndWritesNothing()
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm()
            Dim sDb As String = DataEntryFormTests.Settings()("DatabaseLocation")
            Dim btnSave As ToolStripButton = DataEntryFormTests.Member(frmMain, "btnSaveTest")
            Assert.True(btnSave.Enabled)
            DataEntryFormTests.Member(frmMain, "txtEngineCylinders").Text = "99"

            ' The message box is modal: a timer on this thread reads its text (Mono's MessageBoxForm
            ' keeps it in msgbox_text) and closes it.
            Dim lstShown As New List(Of String)
            Using closer As New Timer With {.Interval = 100}
                AddHandler closer.Tick, Sub()
                                            For Each frm As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                                lstShown.Add(frm.Text & ": " & frm.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm))
                                                frm.Close()
                                            Next
                                        End Sub
                closer.Start()
                btnSave.PerformClick()
            End Using

            Assert.Equal({"Error: Some of the test data is not valid."}, lstShown)
            Assert.Equal(1L, CLng(DataLayerTests.Execute(sDb, "select count(*) from aTest")))
            Assert.Equal(0L, CLng(DataLayerTests.Execute(sDb, "select EngineCylinders from aTest")))
        End Using
    End Sub

End Class

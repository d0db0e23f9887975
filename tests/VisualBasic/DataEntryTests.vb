Option Strict Off

Imports System.Windows.Forms
Imports DynaTest
Imports Xunit

''' <summary>
''' The rules the main form's data entry rests on (range checks), and export then import of a test
''' (clsInfoTest) on a database made from the shipped schema (DataLayerTests). The range check
''' reads a TextBox, so the class runs with the other WinForms tests, never beside them.
''' </summary>
<Collection("WinForms")>
Public Class DataEntryTests

    ''' <summary>
    ''' Both bounds belong to the range; a blank field is not checked.
    ''' </summary>
    <Fact>
    Public Sub RangeBoundsAreInclusive()
        Dim iMin, iMax As Integer
        Dim txtCylinders As New TextBox With {.Name = clsValidation.EngineCylinders}
        For Each sValue As String In {"2", "9", ""}
            txtCylinders.Text = sValue
            Assert.True(clsValidation.IsInRange(txtCylinders, iMin, iMax), sValue)
        Next
        For Each sValue As String In {"1", "10"}
            txtCylinders.Text = sValue
            Assert.False(clsValidation.IsInRange(txtCylinders, iMin, iMax), sValue)
        Next
        Assert.Equal({2, 9}, {iMin, iMax})
    End Sub

    <Fact>
    Public Sub ExportedTestImportsAsTheSameTest()
        Dim sDb As String = DataLayerTests.NewDatabase()
        Dim iTestID As Integer = DataLayerTests.SaveTest(sDb, "Fendt", New Date(2024, 5, 6, 7, 8, 0))
        Dim sFile As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")

        Assert.True(New clsInfoTest(sDb).ExportMultiple(sFile, New clsInfoTester.TesterDetails With {.sDetails = "J Smith"}, {iTestID}))
        Dim clsImported As New clsInfoTest(sDb)
        Assert.True(clsImported.Import(sFile))

        Assert.NotEqual(iTestID, clsImported.TestNo)
        Dim clsSaved As New clsInfoTest(sDb)
        clsSaved.Retrieve(iTestID, False)
        clsImported.Retrieve(clsImported.TestNo, False)
        Dim uSaved As clsInfoTest.TestDetails = clsSaved.TestDetail
        Dim uImported As clsInfoTest.TestDetails = clsImported.TestDetail
        Assert.Equal("Fendt", uImported.uTractor.sMake)
        Assert.Equal(uSaved.dStartDate, uImported.dStartDate)
        Assert.Equal(uSaved.uMaxPowerkW.fValue, uImported.uMaxPowerkW.fValue)
        Assert.StartsWith(uSaved.sComments, uImported.sComments)
        Assert.EndsWith("J Smith", uImported.sComments)
        Assert.Equal(clsSaved.TestDataFull.aTestData.Rows.Count, clsImported.TestDataFull.aTestData.Rows.Count)
    End Sub

End Class

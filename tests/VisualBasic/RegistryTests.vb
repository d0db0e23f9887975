Imports Torrenix.CommonVBLib
Imports Xunit

Public Class RegistryTests
    <Fact>
    Public Sub ReadsValueWrittenUnderCurrentUser()
        Dim written As New torrenixRegistry("DynaTestTests", "Probe", True)
        written.Value = "42"
        ' A second instance with the same arguments reads the value back through the stored
        ' setting.
        Assert.Equal("42", New torrenixRegistry("DynaTestTests", "Probe", True).Value)
    End Sub
End Class

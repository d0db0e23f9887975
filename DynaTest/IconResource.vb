''' <summary>
''' Looks up an embedded resource by the given name and returns it as an Icon.
''' </summary>
Public Class IconResource
    Implements CalleVik.Utils.IIconResource

    Private _resources As Resources.ResourceManager = _
                New Resources.ResourceManager("DynaTest.Resources", Reflection.Assembly.GetAssembly(GetType(My.Resources.Resources)))

    Public Function GetIcon(ByVal icon As String) As System.Drawing.Icon Implements CalleVik.Utils.IIconResource.GetIcon
        ' A missing name yields Nothing, while an object that is not an Icon makes CType throw.
        Return CType(_resources.GetObject(String.Format("{0}", icon)), System.Drawing.Icon)
    End Function
End Class

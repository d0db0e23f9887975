Imports System.Resources
Imports CalleVik

Public Class StringResource
    Implements Utils.IStringResource

    ' Read the Localised user Strings.
    Private _strings As ResourceManager

    Public Sub New()
        'holding file characters must match file name below
        _strings = New ResourceManager("DynaTest.Dyno", GetType(StringResource).Module.Assembly)
    End Sub

    Public Function GetString(ByVal tag As String) As System.String Implements CalleVik.Utils.IStringResource.GetString
        ' An unknown tag returns Nothing.
        Return _strings.GetString(tag)
    End Function
End Class

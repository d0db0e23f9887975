Imports Microsoft.VisualBasic.ControlChars
Imports CommonCsLib.Data.DataTool
Imports System.Security.Permissions
Imports DynaTest.Controls
Imports CalleVik.General
Imports DynaTest.DataAccess
Imports DynaTest.Views.SqlDataAccess
Imports CalleVik.ProcessTorque
Imports CommBase.Ports
Imports CalleVik.GeneralDyna
Imports CalleVik.GeneralGlobals

Partial Public Class DynaTestMain
    Inherits System.Windows.Forms.Form


#Region "Denominator menu"
#End Region

#Region "Menu Items"

#End Region



End Class

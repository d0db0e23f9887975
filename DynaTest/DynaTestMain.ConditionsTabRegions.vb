Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports CommBase
Imports CommBase.InitPort
Imports Microsoft.Win32
Imports System.Data.SqlTypes
Imports System.Resources
Imports CommonCsLib.SerialPortCs
Imports DynaTest.Views
Imports DynaTest.Utilities

Partial Public Class DynaTestMain
    Inherits System.Windows.Forms.Form

#Region "Fields"

#Region "Member Variables"

#Region "Tab Control - Conditions"
#End Region

#End Region

#End Region

End Class

Imports System.Resources

''' <summary>
''' Shows the enumeration warning text (iApplicationEnumeration1 and 2). OK hides the form, as
''' the message pop-ups do, so the one instance the main form holds can be shown again.
''' </summary>
Public Class frmEnumerated
    Private mresStrings As New ResourceManager("DynaTest.Dyno", GetType(frmEnumerated).Module.Assembly)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Try
            Me.Text = mresStrings.GetString("tWarn")
            lblMessage1.Text = mresStrings.GetString("iApplicationEnumeration1")
            lblMessage2.Text = mresStrings.GetString("iApplicationEnumeration2")
            btnOK.Text = mresStrings.GetString("iOK")
            picIcon.Image = SystemIcons.Warning.ToBitmap
        Catch ex As Exception
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    mresStrings.GetString("eScreenLoad"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Hide()
    End Sub

End Class

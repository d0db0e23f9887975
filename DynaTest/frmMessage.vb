' Shows a message window that the user cannot close until code sets Dismissable to True; that flag
' both enables the OK button and makes the Closing handler cancel every close attempt. OK hides
' the form rather than closing it, so the instance stays usable. SetIcon shows an icon stretched
' in a picture box that fills a panel.
Imports Torrenix.CommonVBLib
Public Class frmMessage
    Private mbDismissable As Boolean
    Private picbox As New PictureBoxPlus
    Sub New()
        InitializeComponent()
        ' The flag is still False here, so the button starts disabled.
        btnOK.Enabled = mbDismissable
        SetupScreen()
    End Sub
    Public Property Dismissable() As Boolean
        Get
            Return mbDismissable
        End Get
        Set(ByVal bValue As Boolean)
            If mbDismissable <> bValue Then
                mbDismissable = bValue
                btnOK.Enabled = bValue
                Me.Refresh()
            End If
        End Set
    End Property
    Public Sub SetIcon(ByRef newIcon As Icon)
        Try
            Dim oldImage As Image = picbox.Image
            picbox.Image = newIcon.ToBitmap
            ' Disposed only after the new bitmap is assigned, so the picture box never holds a
            ' disposed image.
            If oldImage IsNot Nothing Then oldImage.Dispose()
            Me.Refresh()
        Catch ex As Exception
            ex.Source = "frmMessage:IconImage:"
            DynoMain.gclsLog.LogException(ex, ex.Source, True, True)
        End Try
    End Sub
    Private Sub SetupScreen()
        Try

            With picbox
                .Parent = panPicBox
                .Dock = DockStyle.Fill
                .SizeMode = PictureBoxSizeMode.StretchImage
                .NoDistort = True
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub frmMessage_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' While not dismissable, this cancels any close, including the window's close button.
        If Dismissable = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Hide()
    End Sub

End Class

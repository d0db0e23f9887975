' Serves as both a startup splash screen and an About box, filling its labels from a resource
' string table and from the registration and support-expiry text the caller passes in. The
' constructor runs the designer setup and then SetupForm, which chooses the mode: a splash shows a
' status label instead of the OK button and makes its links look like plain text. While the splash
' is up, the caller pushes progress messages through StatusInfo. Clicking the web or email link
' hands that link's stored data to the shell.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Resources.ResourceManager
Imports System.Windows.Forms

Public Class frmAbout

    Private mbSplash As Boolean
    ''' <summary>
    ''' Looks up every label text by name in the "DynaTest.Dyno" resource set of the assembly that
    ''' holds this form.
    ''' </summary>
    Private mresStrings As System.Resources.ResourceManager = _
        New System.Resources.ResourceManager("DynaTest.Dyno", GetType(frmAbout).Module.Assembly)

    Public Sub New(ByVal SplashScreen As Boolean, ByRef Registration As String, ByRef SupportExpiry As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(SplashScreen, Registration, SupportExpiry)
    End Sub

    Public Property StatusInfo() As String
        Get
            StatusInfo = lblStatusInfo.Text
        End Get
        Set(ByVal Value As String)
            ' Trimmed text is shown, and Refresh repaints at once instead of waiting for the
            ' message loop.
            lblStatusInfo.Text = Value.Trim
            Me.Refresh()
        End Set
    End Property
    Private Sub SetupForm(ByVal SplashScreen As Boolean, ByRef Registration As String, ByRef SupportExpiry As String)


        ' A failed image load is logged rather than rethrown, so the form still opens without the
        ' picture.
        Try
            ' might not be anything in Commsupport as is on CD therefore resource is a 0 length array and errors 
            picbox.Image = My.Resources.torrenix
        Catch ex As Exception
            ex.Source = "SplashScreen:GetImage:"
            CType(DynoMain.gclsLog, Torrenix.CommonVBLib.LogFile).LogException(ex, mresStrings.GetString("eOccurred"), True, True)
        End Try

        If SplashScreen Then
            btnOk.Visible = False
            lblStatusInfo.Visible = True
        Else
            btnOk.Visible = True
            lblStatusInfo.Visible = False
        End If


        ' The assembly version string goes through the log object's VersionString before display.
        lblVersion.Text = mresStrings.GetString("iVersionDesc") & " " & DynoMain.gclsLog.VersionString(My.Application.Info.Version.ToString())

        ' About form has no need for a cancel button or close button
        Me.Text = mresStrings.GetString("iApplicationAbout")

        lblApplicationInfo.Text = mresStrings.GetString("iApplicationAbout")
        lblCopyrightInfo.Text = mresStrings.GetString("iCopyright")

        lblCompany.Text = mresStrings.GetString("iCompany")

        lblEmail.Text = mresStrings.GetString("iEmail")
        lblEmailAddress.Text = "dynamometers@dyno-supplier.example"
        ' The email link carries the address itself, which the click handler wraps in a mailto
        ' URI.
        lblEmailAddress.Links(0).LinkData = lblEmailAddress.Text

        lblWeb.Text = mresStrings.GetString("iWeb")

        lblWebAddress.Text = mresStrings.GetString("iWebAddress")
        ' The web link's target comes from a separate resource, so the shown text and the opened
        ' target can differ.
        lblWebAddress.Links(0).LinkData = mresStrings.GetString("iWebTarget")

        ' if splash screen then make <mail to> and <web site> links non-clickable
        If SplashScreen Then
            ' Only the look changes here; the click handlers stay wired, so the links still
            ' respond when clicked.
            lblEmailAddress.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
            lblEmailAddress.LinkColor = System.Drawing.SystemColors.ControlText
            lblWebAddress.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
            lblWebAddress.LinkColor = System.Drawing.SystemColors.ControlText
        End If

        ' Telephone
        lblTel.Text = mresStrings.GetString("iTelephone")
        lblTelNo.Text = mresStrings.GetString("iTelephoneNo")

        ' Registration information
        lblRegistration.Text = Registration
        lblSupportUntil.Text = SupportExpiry

    End Sub


    Private Sub lblWebAddress_LinkClicked(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblWebAddress.LinkClicked
        e.Link.Visited = True

        ' Navigate to a URL.
        Dim sTarget As String = CType(e.Link.LinkData, String)
        ' The target is Nothing if no data was stored, and then nothing is launched.
        If sTarget IsNot Nothing Then
            System.Diagnostics.Process.Start(sTarget)
        End If
    End Sub

    Private Sub lblEmailAddress_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblEmailAddress.LinkClicked
        Dim sEmail As String
        sEmail = CType(e.Link.LinkData, String)
        ' The address is formatted into a mailto URI with a fixed subject, which the shell passes
        ' to the default mail handler.
        System.Diagnostics.Process.Start(String.Format("mailto:{0}?subject=Sigma DynaTest", sEmail))
    End Sub
End Class

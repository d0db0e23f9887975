' Shows a registration dialog that produces a request code, accepts an authorisation key and saves
' it to the application settings. The constructor stores the shared Authorise and LogDisplay
' objects and loads any saved key, then the Load handler sets localised captions and the request
' code and loads the key again. Every edit of the key box revalidates it, so Apply is enabled only
' for a 20-character key that the Authorise object accepts. LoadAuth is the only method that sets
' mbValid and passes the licence fields, which Support, ExpiryDate and FullAccess then report.
Imports System.Windows.Forms
Imports Torrenix.CommonVBLib
Imports Torrenix.Authorise

Public Class frmActivation

#Region "Properties/Declarations"
    Private mclsAuth As Authorise
    Private mclsLogDisplay As LogDisplay
    ''' <summary>
    ''' Shows an icon beside the key box when a full-length key is rejected.
    ''' </summary>
    Private meprAuthorise As Windows.Forms.ErrorProvider
    Private mdExpiryDate As Date
    Private mbAuthorised As Boolean
    Private mbRegisterOnly As Boolean
    Private mbTimeLimit As Boolean
    Private mbValid As Boolean

    Private mbLoading As Boolean

#End Region

    Public Sub New(ByRef Authorise As Authorise, ByRef Display As LogDisplay)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitialiseScreen(Authorise, Display)
    End Sub

    Private Sub InitialiseScreen(ByRef Authorise As Authorise, ByRef Display As LogDisplay)

        Try
            mbLoading = True
            'Backands
            mclsLogDisplay = Display
            mclsAuth = Authorise

            'Display Stuff
            meprAuthorise = New ErrorProvider
            ' The icon sits to the right of txtAuthKey with 2 pixels of padding and never blinks.
            meprAuthorise.SetIconAlignment(txtAuthKey, ErrorIconAlignment.MiddleRight)
            meprAuthorise.SetIconPadding(txtAuthKey, 2)
            meprAuthorise.BlinkStyle = ErrorBlinkStyle.NeverBlink

            LoadAuth(My.Settings.AuthKey)

        Catch Excep As Exception
            Excep.Source = "frmActivation:InitialiseScreen:"
            ' Setup can fail before mclsLogDisplay is assigned, so a plain message box is the
            ' fallback.
            If Not IsNothing(mclsLogDisplay) Then
                mclsLogDisplay.Message(Excep, MsgBoxStyle.Exclamation, "eOccurred", "iError", True)
            Else
                MsgBox("Start up Error Occured", MsgBoxStyle.Critical, "Application Error")
            End If
        End Try
    End Sub

    Private Sub frmAuthorise_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Captions are fetched by key through GetString, so the text follows LogDisplay's
            ' string table.
            Me.Text = mclsLogDisplay.GetString("iRegistration")

            ' Uses the product at index 1 of Products, the same product that validation below
            ' uses. The resulting code is also placed in the e-mail body.
            txtActivateCode.Text = mclsAuth.GenerateRequestCode(mclsAuth.Products(1))

            lblEmail.Text = mclsLogDisplay.GetString("iEmail")

            ' Runs LoadAuth again now that the form is loading, so the button and labels reflect
            ' the saved key.
            LoadAuth(My.Settings.AuthKey)

        Catch AuthExcep As AuthoriseException
            If Not IsNothing(mclsLogDisplay) Then
                mclsLogDisplay.Message(AuthExcep, MsgBoxStyle.Exclamation, AuthExcep.Message, "iError", True)
            End If
        Catch Excep As Exception
            If Not IsNothing(mclsLogDisplay) Then
                mclsLogDisplay.Message(Excep, MsgBoxStyle.Exclamation, "eOccurred", "iError", True)
            End If
        Finally
            mbLoading = False
        End Try

    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            Dim AuthInput As String
            AuthInput = Authorise.GetAuthString(txtAuthKey)
            ' Only a 20-character key is saved. Shorter input or Nothing skips saving, but the
            ' form still closes.
            If Not IsNothing(AuthInput) AndAlso AuthInput.Length = 20 Then
                My.Settings.AuthKey = AuthInput

                If String.IsNullOrEmpty(My.Settings.Registration) Then
                    ' The registration date is stamped only once, as today's ticks in lowercase
                    ' hex. Later key changes keep the first date, which the Registration property
                    ' reads back.
                    My.Settings.Registration = Today.Ticks.ToString("x")
                End If

                LoadAuth(AuthInput)
            End If
            Me.Close()
        Catch AuthExcep As AuthoriseException
            If Not IsNothing(mclsLogDisplay) Then
                mclsLogDisplay.Message(AuthExcep, MsgBoxStyle.Exclamation, AuthExcep.Message, "iError", True)
            End If
        Catch AVExcep As AccessViolationException
            AVExcep.Source &= ":btnApply_Click"
            mclsLogDisplay.Message(AVExcep, MsgBoxStyle.Exclamation, AVExcep.Message, "iError", True)
        Catch Excep As Exception
            If Not IsNothing(mclsLogDisplay) Then
                mclsLogDisplay.Message(Excep, MsgBoxStyle.Exclamation, "eOccurred", "iError", True)
            End If
        End Try
    End Sub

    Private Sub txtAuthKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAuthKey.TextChanged
        Dim AuthInput As String = String.Empty
        Try
            ' validate the Key as they enter it
            AuthInput = Authorise.GetAuthString(txtAuthKey)
            ' Partial keys disable Apply without calling validation at all.
            If AuthInput.Length = 20 Then

                ' The button's enabled state is the validation result itself. The error icon is
                ' cleared only when the key passes.
                btnApply.Enabled = mclsAuth.ValidateAuthKey(mclsAuth.Products(1), AuthInput)
                If btnApply.Enabled Then
                    meprAuthorise.SetError(txtAuthKey, Nothing)
                End If
                ' reset the controls to warn the user
            Else
                btnApply.Enabled = False
            End If
        Catch AuthExcep As AuthoriseException
            If Not IsNothing(mclsLogDisplay) Then
                ' AuthInput stays empty if GetAuthString threw, so the error shows only for a
                ' full-length key. The exception message is used as a string-table key.
                If AuthInput.Length = 20 Then
                    meprAuthorise.SetError(txtAuthKey, mclsLogDisplay.GetString(AuthExcep.Message))
                End If
            End If
            btnApply.Enabled = False

        Catch Excep As Exception
            If Not IsNothing(mclsLogDisplay) Then
                mclsLogDisplay.Message(Excep, MsgBoxStyle.Exclamation, "eOccurred", "iError", True)
            End If
        End Try
    End Sub

    Private Sub txtAuth_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAuthKey.KeyPress
        Try
            'Only Numbers and Letters
            If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then

                Me.SelectNextControl(CType(sender, Control), True, True, True, True)
            ElseIf Not Char.IsDigit(e.KeyChar) AndAlso _
                Not Char.IsControl(e.KeyChar) AndAlso _
                (e.KeyChar < "A" Or e.KeyChar > "F") AndAlso _
                (e.KeyChar < "a" Or e.KeyChar > "f") AndAlso _
                e.KeyChar <> ControlChars.Back AndAlso e.KeyChar <> "-" Then

                ' Reached for any character other than digits, control characters, A-F in either
                ' case, backspace or dash. For example, 'G' or a space is swallowed here.
                e.Handled = True
            End If

        Catch Excep As Exception
            mclsLogDisplay.Message(Excep, MsgBoxStyle.Exclamation, "eOccurred", "iError", True)
        End Try
    End Sub

    Private Sub LoadAuth(ByVal AuthKey As String)
        ' Clears mbValid first, so a short, missing or rejected key leaves the form invalid and
        ' Apply disabled.
        mbValid = False
        ' reset the stuff
        Try
            ' A 20-character key is shown in the box and validated against product index 1. The
            ' flag and expiry fields passed in are what Support, ExpiryDate and FullAccess read
            ' afterwards.
            If Not IsNothing(AuthKey) AndAlso AuthKey.Length = 20 Then
                Authorise.PutAuthString(AuthKey, txtAuthKey)
                ' we have a valid key, register what it tells you
                mbValid = mclsAuth.ValidateAuthKey(mclsAuth.Products(1), AuthKey, mbAuthorised, mbRegisterOnly, mbTimeLimit, mdExpiryDate)
            End If
        Catch AuthExcep As AuthoriseException
            ' do nothing but leave with tha app in no access,restricted amounts of time
        End Try

        ' The button and both labels are refreshed on every call, even after an AuthoriseException
        ' was swallowed.
        btnApply.Enabled = mbValid
        lblExpiryDate.Text = Support
        lblAccessLevel.Text = Registration

    End Sub

    Public ReadOnly Property Registration() As String
        Get
            ' The "iApplicationAbout" text fills the first placeholder of both the registered and
            ' not-registered formats.
            Dim mstrText As String = mclsLogDisplay.GetString("iApplicationAbout")
            Try
                If Not String.IsNullOrEmpty(My.Settings.Registration) Then
                    ' The hex string written in btnApply_Click is parsed back to ticks and shown
                    ' as a short date.
                    Dim mlngTicks As Long = Torrenix.ByteManip.ByteConvert.ParseHexString(My.Settings.Registration)
                    Return String.Format(mclsLogDisplay.GetString("iRegistered"), mstrText, New Date(mlngTicks).ToShortDateString)
                Else
                    Return String.Format(mclsLogDisplay.GetString("iNotRegistered"), mstrText)
                End If
            Catch
                ' A setting that cannot be parsed falls back to the not-registered text.
                Return String.Format(mclsLogDisplay.GetString("iNotRegistered"), mstrText)
            End Try
        End Get
    End Property

    Public ReadOnly Property Support() As String
        Get
            ' Example: for a valid time-limited key expiring today, the result is the "iAuthAdmin"
            ' text, because the test is >= Today. An expiry of yesterday gives "iAuthExpired".
            If mbValid Then
                If mbTimeLimit Then
                    ' authed by time
                    If mdExpiryDate <> Nothing Then
                        ' is it out of date ?
                        If mdExpiryDate >= Today Then
                            Return String.Format(mclsLogDisplay.GetString("iAuthAdmin"), mdExpiryDate.ToShortDateString)
                        Else
                            Return String.Format(mclsLogDisplay.GetString("iAuthExpired"), mdExpiryDate.ToShortDateString)
                        End If
                    Else
                        Return Nothing
                    End If
                Else
                    ' A valid key without a time limit reports no expiry, whatever mdExpiryDate
                    ' holds.
                    Return mclsLogDisplay.GetString("iAuthNoExpiry")
                End If
            Else
                ' An invalid or missing key leaves the expiry label blank.
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property ExpiryDate() As Date
        Get
            Return mdExpiryDate
        End Get
    End Property

    Public ReadOnly Property FullAccess() As Boolean
        Get
            Return mbAuthorised
        End Get
    End Property

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblEmail.Click

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEmail.LinkClicked
        lnkEmail.LinkVisited = True
        ' Opens the default mail client with the link text as recipient and the request code in
        ' the body. %0D%0A is a URL-encoded line break.
        System.Diagnostics.Process.Start(String.Format("mailto:{0}?subject=Sigma DynaTest Registration&body=Please provide a Sigma DynaTest registration key %0D%0ACode: {1}", lnkEmail.Text, txtActivateCode.Text))
    End Sub

End Class

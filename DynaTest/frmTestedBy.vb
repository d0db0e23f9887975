' Dialog that lets the user choose a custom logo image or custom text for the report header, and
' edit the tester's name and details. The constructor builds the controls, then SetupForm restores
' the saved logo choice from My.Settings and loads the tester data through clsInfoTester from the
' given database location. LogoImage and LogoPath hold the current picture and its file path. The
' browse button sets the image before the path, so a file that fails to load never becomes the
' path. On OK the logo choice is written back to settings, and the tester record is saved only
' when it is new and not empty, or has been edited.
#Region " Imports"

Imports Torrenix.CommonCsLib


#End Region


Public Class frmTestedBy
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every caption, tooltip and message on the form is looked up by key in the DynaTest.Dyno
    ''' resources of this assembly.
    ''' </summary>
    Dim mresStrings As Resources.ResourceManager = New Resources.ResourceManager("DynaTest.Dyno", GetType(frmTestedBy).Module.Assembly)

#Region " Windows Form Designer generated code "
    'locals
    Private picReportLogo As PictureBoxPlus = New PictureBoxPlus()
    ''' <summary>
    ''' The LogoPath setter compares against this field to skip repeated updates. SetupForm's catch
    ''' writes it directly, bypassing the setter, so the saved path survives a failed load.
    ''' </summary>
    Private msPath As String
    Private mclsTester As clsInfoTester

    ''' <summary>
    ''' SetupForm wraps any clsInfoTester failure in an ApplicationException, so constructing this
    ''' form can throw.
    ''' </summary>
    Public Sub New(ByVal sDBLocation As String)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(sDBLocation)

    End Sub

#End Region

#Region " Logo Stuff"

    Public Property LogoImage() As Image
        Get
            Return picReportLogo.Image
        End Get
        Set(ByVal Value As Image)
            Try
                ' The old image is kept so it can be disposed once the picture box no longer shows
                ' it. It is not disposed when it is the same object as the new value, because that
                ' image is still on display.
                Dim imgOld As Image = picReportLogo.Image
                picReportLogo.Image = Value
                If imgOld IsNot Nothing AndAlso imgOld IsNot Value Then
                    imgOld.Dispose()
                End If
                Me.Refresh()
            Catch ex As Exception
                DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    mresStrings.GetString("eImageLoad"), mresStrings.GetString("tError"), False) 'Can't load the image"
            End Try

        End Set
    End Property

    Public Property LogoPath() As String

        Get
            LogoPath = msPath
        End Get

        Set(ByVal Value As String)

            Dim gra As Graphics = Nothing

            ' Assigning the same path again does nothing, so the text box is not reformatted.
            If msPath <> Value Then

                If Len(Value) > 0 Then

                    Try 'an attempt to update the form
                        gra = Me.CreateGraphics
                        ' The text box shows the path as returned by gclsLog.PathString for the
                        ' box's font and width, measured with a temporary Graphics from the form.
                        txtLogoPath.Text = DynoMain.gclsLog.PathString(Value, txtLogoPath.Font, txtLogoPath.Width, gra)
                    Catch ex As Exception
                        DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                            mresStrings.GetString("eImageLoad"), mresStrings.GetString("tError"), False) 'Can't load the image"
                    Finally
                        ' The Graphics object is released even when formatting throws.
                        If Not IsNothing(gra) Then
                            gra.Dispose()
                        End If
                    End Try


                Else
                    ' An empty or Nothing path clears the text box, and msPath is still updated
                    ' below.
                    txtLogoPath.Text = Nothing
                End If

                ' Stored even if formatting failed, so the path is kept although the text box may
                ' show an older value.
                msPath = Value

            End If

        End Set

    End Property
#End Region

#Region " Form Setup"

    Private Sub SetupForm(ByVal sDBLocation As String)

        ' Delays are in milliseconds: the tip appears after 1 second, stays 5 seconds, and takes
        ' 0.5 seconds to reshow.
        Dim objToolTip As ToolTip = New ToolTip
        objToolTip.AutoPopDelay = 5000
        objToolTip.InitialDelay = 1000
        objToolTip.ReshowDelay = 500
        objToolTip.ShowAlways = True

        'Set up the tool tip
        objToolTip.SetToolTip(butLogo, mresStrings.GetString("tFindImage"))
        lblTestBy.Text = mresStrings.GetString("iTestedBy") & ":"
        grpReportHeader.Text = mresStrings.GetString("iTestCentre")
        radImage.Text = mresStrings.GetString("iCustomImage")
        radText.Text = mresStrings.GetString("iCustomText")
        btnCancel.Text = mresStrings.GetString("iCancel")
        btnOK.Text = mresStrings.GetString("iOK")
        Me.Text = mresStrings.GetString("iReport")


        txtLogoPath.BackColor = SystemColors.Window

        'Set up the image holder
        picReportLogo.Parent = panLogo
        ' The logo fills panLogo and is stretched, with NoDistort set on the custom picture box.
        picReportLogo.Dock = DockStyle.Fill
        picReportLogo.SizeMode = PictureBoxSizeMode.StretchImage
        picReportLogo.NoDistort = True

        Try
            'Set up the logo image, if set in options
            If Len(My.Settings.RepLogoImage) > 0 Then

                ' A setting of "iNone" selects text mode; an empty setting does too, further
                ' below.
                If My.Settings.RepLogoImage = "iNone" Then
                    radText.Checked = True
                Else
                    radImage.Checked = True
                    ' The image is loaded before the path is set. If the file cannot be read, the
                    ' path is never set to it, and the catch below keeps the saved path and shows
                    ' the eNoImage message in the text box instead.
                    Me.LogoImage = Image.FromFile(My.Settings.RepLogoImage)
                    Me.LogoPath = My.Settings.RepLogoImage
                End If

            Else
                radText.Checked = True
            End If

        Catch ex As Exception
            'Can't find the logo image
            msPath = My.Settings.RepLogoImage
            txtLogoPath.Text = mresStrings.GetString("eNoImage")
        End Try

        'Set up the file info
        Try
            ' Any failure here is tagged with a Source value, wrapped with the eOccurred message,
            ' and rethrown to the caller of the constructor.
            mclsTester = New clsInfoTester(sDBLocation)
            txtDetails.Text = mclsTester.TesterDetail.sDetails
            txtTestedBy.Text = mclsTester.TesterDetail.sTestedBy

        Catch ex As Exception
            ex.Source = "CreateCommsClasses:"
            Throw New ApplicationException(mresStrings.GetString("eOccurred"), ex)
        End Try
    End Sub

#End Region


    Private Sub butLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLogo.Click
        'Find a new logo

        Dim objDialog As clsCYREVOOpenFileDialog = New clsCYREVOOpenFileDialog()

        objDialog.Filter = mresStrings.GetString("iAllFiles") & "|" & _
            mresStrings.GetString("iJpeg") & "|" & _
            mresStrings.GetString("iGif") & "|" & _
            mresStrings.GetString("iBmp") & "|" & _
            mresStrings.GetString("iPng") & "|" & _
            mresStrings.GetString("iTif")
        ' The dialog starts at the saved setting rather than the current LogoPath, so a file
        ' picked earlier in this session is not preselected.
        objDialog.FileName = My.Settings.RepLogoImage

        If objDialog.ShowDialog() = DialogResult.OK Then
            ' Pending window messages are handled after the dialog closes and before the image is
            ' loaded.
            Application.DoEvents()
            Try
                Me.LogoImage = Image.FromFile(objDialog.FileName)
                Me.LogoPath = objDialog.FileName
            Catch ex As Exception
                DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    mresStrings.GetString("eImageLoad"), mresStrings.GetString("tError"), False) 'Can't load the image"
            End Try
        Else
            Application.DoEvents()
        End If

    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim udtTester As clsInfoTester.TesterDetails

        ' The empty string serves as the baseline for the new-record test below; sDetails is only
        ' filled in just before saving.
        udtTester.sTestedBy = String.Empty

        'Save the file system path to the image
        If radImage.Checked Then

            ' Image mode with no path stores an empty setting, which SetupForm reads as text mode
            ' next time.
            If Len(Me.LogoPath) > 0 Then
                My.Settings.RepLogoImage = Me.LogoPath
            Else
                My.Settings.RepLogoImage = ""
            End If

        ElseIf radText.Checked Then
            My.Settings.RepLogoImage = ""
        End If

        'Decide whether to save the data
        If mclsTester.RecordState = OleDatabase.RecordStatus.None Then
            'It's a new record
            If txtDetails.Text <> Nothing OrElse txtTestedBy.Text <> udtTester.sTestedBy Then
                ' A new record is flagged only when either box holds text. VB compares a Nothing
                ' string as empty, so if both boxes are empty nothing is saved.
                mclsTester.RecordState = OleDatabase.RecordStatus.NewItem
                mclsTester.Changed = True
            End If

        Else
            'Existing record
            If mclsTester.TesterDetail.sDetails <> txtDetails.Text OrElse mclsTester.TesterDetail.sTestedBy <> txtTestedBy.Text Then
                ' An existing record is saved when either box differs from the values loaded at
                ' setup.
                mclsTester.Changed = True
            End If

        End If

        'Save the data if changed
        If mclsTester.Changed Then
            udtTester.sDetails = txtDetails.Text
            udtTester.sTestedBy = txtTestedBy.Text
            mclsTester.Save(udtTester)
        End If

    End Sub

    Private Sub rad_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radImage.CheckedChanged, radText.CheckedChanged
        ' Both buttons raise this event when they are unchecked as well as checked. Only the newly
        ' checked button acts, so the browse button is enabled only in image mode.
        If sender Is radImage OrElse sender Is radText Then
            If CType(sender, RadioButton).Checked Then
                If sender Is radImage Then
                    butLogo.Enabled = True
                Else
                    butLogo.Enabled = False
                End If
            End If
        End If
    End Sub
End Class

' Holds a twelve-step speed program, where each step has an on/off flag, a target speed and a
' duration, and saves or loads it as an XML file chosen through file dialogs. The constructor
' gives every step a default and loads the resource strings that both file methods use for dialog
' titles and filters. SpeedProgramFirstStep finds the first step that would actually run.
' Serialize writes this instance. Deserialize builds and returns a separate instance and leaves
' the current one unchanged, so callers must use its return value.
Imports System.Xml
Imports System.IO
Imports Torrenix.CommonCsLib

<Serializable()> Public Class clsSpeedProgram
    Structure stuctSpeedProgram
        Private m_active As Boolean
        Private m_duration As DateTime
        Private m_speed As Integer

        Public Property Active() As Boolean
            Get
                Return m_active
            End Get
            Set(ByVal Value As Boolean)
                If m_active <> Value Then m_active = Value
            End Set
        End Property
        Public Property Speed() As Integer
            Get
                Return m_speed
            End Get
            Set(ByVal Value As Integer)
                m_speed = Value
            End Set
        End Property

        Public Property Duration() As DateTime
            Get
                Dim datx As New DateTime(2000, 1, 1, m_duration.Hour, m_duration.Minute, m_duration.Second)
                Return datx
            End Get
            Set(ByVal Value As DateTime)
                ' Only hour, minute and second are kept, set on 1 January 2000, so a step always
                ' lasts less than a day and fractional seconds are lost.
                Dim datx As New DateTime(2000, 1, 1, Value.Hour, Value.Minute, Value.Second)
                m_duration = datx
            End Set
        End Property
    End Structure

    Public SpeedProgram(11) As stuctSpeedProgram
    Private mresStrings As System.Resources.ResourceManager

    Sub New()
        ' Dialog strings are read from the "DynaTest.Dyno" resources in the assembly that contains
        ' clsInfoCustomer.
        mresStrings = New System.Resources.ResourceManager("DynaTest.Dyno", GetType(clsInfoCustomer).Module.Assembly)
        For i As Integer = 0 To SpeedProgram.GetUpperBound(0)
            ' Every step starts inactive at speed 1300 with a zero duration, so a new program has
            ' no runnable step.
            SpeedProgram(i).Speed = 1300
            SpeedProgram(i).Duration = New DateTime(2000, 1, 1, 0, 0, 0)
            SpeedProgram(i).Active = False
        Next
    End Sub

    Function SpeedProgramFirstStep() As Integer
        Dim iRet As Integer
        Dim i As Integer

        iRet = -1

        Try
            For i = 0 To SpeedProgram.Length - 1
                If SpeedProgram(i).Active Then
                    ' A step counts only if it is active and its duration in seconds is above
                    ' zero. For example, inactive step 0, active step 1 at 00:00:00 and active
                    ' step 2 at 00:02:30 (150 s) give 2. If no step qualifies, the result stays
                    ' -1.
                    If SpeedProgram(i).Duration.Hour * 60 * 60 + _
                        SpeedProgram(i).Duration.Minute * 60 + _
                        SpeedProgram(i).Duration.Second > 0 Then
                        iRet = i
                        Exit For
                    End If
                End If
            Next i

            Return iRet
        Catch ex As Exception
        End Try
    End Function

    Sub Serialize()
        Dim SaveFileDialog As New clsCYREVOSaveFileDialog
        Dim fs As FileStream

        ' Specify a text format or XML, and set some properties.
        SaveFileDialog.Title = mresStrings.GetString("tSaveSpeedProgram")
        SaveFileDialog.Filter = mresStrings.GetString("iXML") & "|" & _
            mresStrings.GetString("iTab")
        SaveFileDialog.AddExtension = True
        SaveFileDialog.ValidateNames = True
        SaveFileDialog.DefaultExt = ".xml"
        ' The dialog opens in the user's documents folder, and the trailing backslash leaves the
        ' file name itself empty.
        SaveFileDialog.FileName = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\"
        If SaveFileDialog.ShowDialog() = DialogResult.OK Then
            ' Processes pending window messages, such as repainting the area under the closed
            ' dialog, before the file work blocks the thread.
            Application.DoEvents()
            ' File.Create overwrites any existing file with the chosen name.
            fs = File.Create(SaveFileDialog.FileName)
            ' The Finally block closes the stream whether or not writing succeeded.
            Try
                ' Write the speed program to an XML file
                Dim formatter As New Xml.Serialization.XmlSerializer( _
                    [GetType]())
                formatter.Serialize(fs, Me)
            Catch ex As Exception
                Throw (ex)
            Finally
                ' Close the file.
                fs.Close()
            End Try
        End If
    End Sub
    Function Deserialize() As clsSpeedProgram
        Dim SpeedPrg As New clsSpeedProgram
        Dim OpenFileDialog As New clsCYREVOOpenFileDialog

        Try
            ' Specify a text format or XML, and set some properties.
            OpenFileDialog.Title = mresStrings.GetString("tSaveSpeedProgram")
            OpenFileDialog.Filter = mresStrings.GetString("iXML") & "|" & _
                mresStrings.GetString("iTab")
            OpenFileDialog.AddExtension = True
            OpenFileDialog.ValidateNames = True
            OpenFileDialog.DefaultExt = ".xml"
            OpenFileDialog.FileName = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\"
            If OpenFileDialog.ShowDialog() = DialogResult.OK Then
                Application.DoEvents()
                Try
                    ' Read the speed program from an XML file
                    Dim formatter As New Xml.Serialization.XmlSerializer( _
                        SpeedPrg.GetType())
                    Using sw As New StreamReader(OpenFileDialog.FileName)
                        ' The file must hold XML for this class. Other content throws, and the
                        ' exception reaches the caller.
                        SpeedPrg = formatter.Deserialize(sw)
                    End Using
                Catch ex As Exception
                    Throw (ex)
                End Try
            Else
                ' Cancelling the dialog returns Nothing rather than an empty program, so callers
                ' need to check for it.
                SpeedPrg = Nothing
            End If
            Return SpeedPrg
        Catch ex As Exception
            Throw (ex)
        End Try

    End Function

End Class

Imports System.IO
Imports System.Resources
Imports System.Windows.Forms
Imports Torrenix.CommonVBLib
Imports Xunit

' Mono's WinForms must not run on two threads at once, so the WinForms tests share one collection.
<Collection("WinForms")>
Public Class LogDisplayTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own folder, and Dispose
    ''' removes it. Log files from one test never show up in another.
    ''' </summary>
    Private ReadOnly msFolder As String = Path.Combine(Path.GetTempPath(), "LogDisplayTests" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Looks up the LogStrings resources of the test assembly by key.
    ''' </summary>
    Private ReadOnly mresStrings As New ResourceManager("VisualBasicTests.LogStrings", GetType(LogDisplayTests).Assembly)

    <Fact>
    Public Sub GetStringReadsTheKeysTextAndKeepsAnUnknownKey()
        Dim log As New LogDisplay(msFolder, "test.log", mresStrings, False)
        Assert.Equal("An error occurred", log.GetString("eOccurred"))
        ' An unknown key comes back as the key itself rather than as an error or an empty string.
        Assert.Equal("eNoSuchKey", log.GetString("eNoSuchKey"))
    End Sub

    <Fact>
    Public Sub MessageLogsItsTextAndTheExceptionToTheLogFile()
        Dim log As New LogDisplay(msFolder, "test.log", mresStrings, False)
        ' The message box is real: a timer on this thread closes it from inside its modal loop.
        Using closer As New Timer With {.Interval = 100}
            ' Closes every open form; this test opens only the message box.
            AddHandler closer.Tick, Sub()
                                        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            frm.Close()
                                        Next
                                    End Sub
            closer.Start()
            log.Message(New InvalidOperationException("port busy"), MsgBoxStyle.Exclamation, "eOccurred", "iError", True)
        End Using
        ' Message wrote the file in the folder given to the constructor.
        Dim sLogged As String = File.ReadAllText(Path.Combine(msFolder, "test.log"))
        Assert.Contains("An error occurred", sLogged)
        Assert.Contains("port busy", sLogged)
    End Sub

    <Fact>
    Public Sub InfoMessagesAreLoggedOnlyWhenAskedFor()
        Dim quiet As New LogFile(msFolder, "quiet.log", False)
        quiet.LogMessage("detail", True)
        ' A line that is not flagged makes sure quiet.log exists, so reading it below does not
        ' throw.
        quiet.LogMessage("always")
        Dim verbose As New LogFile(msFolder, "verbose.log", True)
        verbose.LogMessage("detail", True)
        Assert.DoesNotContain("detail", File.ReadAllText(Path.Combine(msFolder, "quiet.log")))
        Assert.Contains("detail", File.ReadAllText(Path.Combine(msFolder, "verbose.log")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Recursive delete; the check covers a test that wrote no file.
        If Directory.Exists(msFolder) Then Directory.Delete(msFolder, True)
    End Sub
End Class

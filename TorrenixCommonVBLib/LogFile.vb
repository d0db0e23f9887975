Option Strict On
Option Explicit On

Imports System.IO

''' <summary>
''' The program's log: a text file in LogFilePath named LogFileName (the LogFileName setting; when
''' it is empty the file is named after the program, e.g. DynaTest.log). Lines are appended, and
''' callers on any thread may log at once.
''' </summary>
Public Class LogFile
    Private ReadOnly msFileName As String
    Private ReadOnly mbLogInfoMessages As Boolean
    Private ReadOnly mobjLock As New Object

    ''' <param name="LogInfoMessages">When False, messages logged with info True are left out.</param>
    Public Sub New(ByVal LogFilePath As String, ByVal LogFileName As String, Optional ByVal LogInfoMessages As Boolean = False)
        If String.IsNullOrEmpty(LogFileName) Then
            LogFileName = System.Windows.Forms.Application.ProductName & ".log"
        End If
        If Not String.IsNullOrEmpty(LogFilePath) Then
            Directory.CreateDirectory(LogFilePath)
        End If
        msFileName = Path.Combine(If(LogFilePath, ""), LogFileName)
        mbLogInfoMessages = LogInfoMessages
    End Sub

    ''' <summary>
    ''' Appends one line, led by the date and time when timeStamp is True. An info message is
    ''' written only when the log was made with LogInfoMessages True.
    ''' </summary>
    Public Sub LogMessage(ByVal message As String, Optional ByVal info As Boolean = False, Optional ByVal timeStamp As Boolean = True)
        If info AndAlso Not mbLogInfoMessages Then Return
        If timeStamp Then
            message = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & message
        End If
        SyncLock mobjLock
            File.AppendAllText(msFileName, message & Environment.NewLine)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Logs message followed by the exception's type and message, and with stackTrace True its
    ''' whole text (inner exceptions and stack). ex may be Nothing, when only message is logged.
    ''' </summary>
    Public Sub LogException(ByVal ex As Exception, Optional ByVal message As String = Nothing, Optional ByVal stackTrace As Boolean = True, Optional ByVal timeStamp As Boolean = True)
        Dim sLine As String = If(message, "")
        If ex IsNot Nothing Then
            If sLine.Length > 0 Then sLine &= ": "
            sLine &= If(stackTrace, ex.ToString(), ex.GetType().Name & ": " & ex.Message)
        End If
        LogMessage(sLine, False, timeStamp)
    End Sub
End Class

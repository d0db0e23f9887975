Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Resources

''' <summary>
''' The log that also shows messages: texts and titles are keys read from ResStrings in the
''' current UI culture; a key that ResStrings lacks (or with no ResStrings) stands as itself.
''' </summary>
Public Class LogDisplay
    Inherits LogFile

    Private ReadOnly mresStrings As ResourceManager

    Public Sub New(ByVal LogFilePath As String, ByVal LogFileName As String, Optional ByVal ResStrings As ResourceManager = Nothing, Optional ByVal LogInfoMessages As Boolean = False)
        MyBase.New(LogFilePath, LogFileName, LogInfoMessages)
        mresStrings = ResStrings
    End Sub

    Public Function GetString(ByVal key As String) As String
        Dim sText As String = Nothing
        If mresStrings IsNot Nothing Then sText = mresStrings.GetString(key)
        Return If(sText, key)
    End Function

    ''' <summary>
    ''' Shows the text of messageKey under the title of titleKey; with log True the text and the
    ''' exception go to the log first.
    ''' </summary>
    Public Function Message(ByVal ex As Exception, ByVal style As MsgBoxStyle, ByVal messageKey As String, ByVal titleKey As String, ByVal log As Boolean) As MsgBoxResult
        Dim sText As String = GetString(messageKey)
        If log Then LogException(ex, sText)
        Return MsgBox(sText, style, GetString(titleKey))
    End Function

    ''' <summary>
    ''' Shows text as it is under the title of titleKey; with log True the text goes to the log
    ''' first.
    ''' </summary>
    Public Function Message(ByVal style As MsgBoxStyle, ByVal text As String, ByVal titleKey As String, ByVal log As Boolean) As MsgBoxResult
        If log Then LogMessage(text)
        Return MsgBox(text, style, GetString(titleKey))
    End Function

    ''' <summary>
    ''' Formats a version such as "2.6.1.40" with the text of formatKey: {0} major, {1} minor,
    ''' {2} build, {3} revision. Text that is no version comes back as it is.
    ''' </summary>
    Public Function VersionString(ByVal version As String, Optional ByVal formatKey As String = "iVersion") As String
        Dim ver As Version = Nothing
        If Not System.Version.TryParse(version, ver) Then Return version
        Return String.Format(GetString(formatKey), ver.Major, ver.Minor, ver.Build, ver.Revision)
    End Function

    ''' <summary>
    ''' Shortens path to fit width pixels in font, replacing the folders after the first with
    ''' "...", e.g. "C:\...\Logos\logo.bmp".
    ''' </summary>
    Public Function PathString(ByVal path As String, ByVal font As Font, ByVal width As Integer, ByVal graphics As Graphics) As String
        If String.IsNullOrEmpty(path) OrElse graphics.MeasureString(path, font).Width <= width Then Return path
        Dim cSeparator As Char = If(path.IndexOf("\"c) >= 0, "\"c, "/"c)
        Dim sParts() As String = path.Split(cSeparator)
        Dim sShort As String = path
        For iDropped As Integer = 1 To sParts.Length - 2
            sShort = sParts(0) & cSeparator & "..." & cSeparator & String.Join(cSeparator, sParts, iDropped + 1, sParts.Length - iDropped - 1)
            If graphics.MeasureString(sShort, font).Width <= width Then Exit For
        Next
        Return sShort
    End Function
End Class

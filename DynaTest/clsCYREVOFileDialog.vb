Option Strict On
Option Explicit On

Imports System.IO
Imports System.Windows.Forms

Namespace Global.Torrenix.CommonCsLib

    ''' <summary>
    ''' A file dialog that takes in FileName a whole path, or a folder ending with a separator
    ''' (either "\" or "/"): it opens in that folder with the bare name filled in. After OK,
    ''' FileName is the full path chosen.
    ''' </summary>
    Public MustInherit Class clsCYREVOFileDialog
        ''' <summary>
        ''' The one dialog each subclass passes in. Every property below reads and writes it
        ''' directly, so a value set before ShowDialog is what the dialog opens with.
        ''' </summary>
        Protected ReadOnly mdlgFile As FileDialog

        ''' <summary>
        ''' Protected, so only the two classes below build it, each handing over its own kind of
        ''' dialog.
        ''' </summary>
        Protected Sub New(ByVal dlgFile As FileDialog)
            mdlgFile = dlgFile
        End Sub

        Public Property Title() As String
            Get
                Return mdlgFile.Title
            End Get
            Set(ByVal value As String)
                mdlgFile.Title = value
            End Set
        End Property

        Public Property Filter() As String
            Get
                Return mdlgFile.Filter
            End Get
            Set(ByVal value As String)
                mdlgFile.Filter = value
            End Set
        End Property

        Public Property AddExtension() As Boolean
            Get
                Return mdlgFile.AddExtension
            End Get
            Set(ByVal value As Boolean)
                mdlgFile.AddExtension = value
            End Set
        End Property

        Public Property ValidateNames() As Boolean
            Get
                Return mdlgFile.ValidateNames
            End Get
            Set(ByVal value As Boolean)
                mdlgFile.ValidateNames = value
            End Set
        End Property

        Public Property DefaultExt() As String
            Get
                Return mdlgFile.DefaultExt
            End Get
            Set(ByVal value As String)
                mdlgFile.DefaultExt = value
            End Set
        End Property

        Public Property CheckFileExists() As Boolean
            Get
                Return mdlgFile.CheckFileExists
            End Get
            Set(ByVal value As Boolean)
                mdlgFile.CheckFileExists = value
            End Set
        End Property

        Public Property CheckPathExists() As Boolean
            Get
                Return mdlgFile.CheckPathExists
            End Get
            Set(ByVal value As Boolean)
                mdlgFile.CheckPathExists = value
            End Set
        End Property

        ''' <summary>
        ''' Holds the caller's path before ShowDialog and the dialog's chosen path after OK.
        ''' ShowDialog itself overwrites it with the bare name just before the dialog opens.
        ''' </summary>
        Public Property FileName() As String
            Get
                Return mdlgFile.FileName
            End Get
            Set(ByVal value As String)
                mdlgFile.FileName = value
            End Set
        End Property

        Public Function ShowDialog() As DialogResult
            ' A Nothing FileName is treated as empty, so no separator is found and the dialog
            ' keeps its own folder and name.
            Dim sFile As String = If(mdlgFile.FileName, "")
            ' Examples: "C:\Data\run.mdb" and "C:\Data\" both give 7; "run.mdb" gives -1 and
            ' leaves the dialog untouched.
            Dim iSeparator As Integer = sFile.LastIndexOfAny(New Char() {"\"c, "/"c})
            If iSeparator >= 0 Then
                ' The folder keeps its trailing separator, and each "\" becomes the platform
                ' separator, so a Windows-style path still works where the separator is "/".
                mdlgFile.InitialDirectory = sFile.Substring(0, iSeparator + 1).Replace("\"c, Path.DirectorySeparatorChar)
                ' For "C:\Data\run.mdb" this leaves "run.mdb". For a folder ending in a separator
                ' it leaves an empty name.
                mdlgFile.FileName = sFile.Substring(iSeparator + 1)
            End If
            Return mdlgFile.ShowDialog()
        End Function
    End Class

    ''' <summary>
    ''' The open variant.
    ''' </summary>
    Public Class clsCYREVOOpenFileDialog
        Inherits clsCYREVOFileDialog

        Public Sub New()
            MyBase.New(New OpenFileDialog())
        End Sub
    End Class

    ''' <summary>
    ''' The save variant.
    ''' </summary>
    Public Class clsCYREVOSaveFileDialog
        Inherits clsCYREVOFileDialog

        Public Sub New()
            MyBase.New(New SaveFileDialog())
        End Sub
    End Class

End Namespace
